' Event handlers for a word-review panel that pulls review terms out of the open legal-text
' editor, lists them in GridView3, and offers replacement candidates in GridView4. Run fills the
' list; clicking a row, pressing the arrow or page keys, or pressing Next calls InsertSelectRow
' then SelectChangeWords for the focused row. Replace, Replace All and Restore edit the text
' through the HwpL editor of the parent frmMain. They record each row's outcome in its "state" and
' "UserSelection" cells. The shared Replace_Word holds the chosen candidate; the GridView4
' handlers set it and the replace handlers read it.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl


    Private table As New DataTable
    Private table2 As New DataTable
    Private table3 As New DataTable
    ''' <summary>
    ''' The sub-list table, which gets its columns in Load through SetListColumn and which Enter
    ''' binds to GridControl3 when that grid is empty.
    ''' </summary>
    Private newTable As New DataTable
    Public cnt As Integer = 0
    Public nextCnt As Integer = 0
    Private NextWordCnt As Integer = 0
    Private ChangeCnt As Integer = 0
    Private ChangeChk As Boolean = False
    Private Paraidx As Integer = 0
    Private allChangeCnt As Integer = 0
    Private allChangeChk As Boolean = False
    Private RowColorChk As Boolean = False
    Dim x As New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Private bSetUnderline As Boolean = False
    ''' <summary>
    ''' The editor passed in is kept in HwpCtrl, but the replace and restore handlers below reach
    ''' the editor through the parent frmMain's selected HwpL control, so this control must be
    ''' hosted in frmMain.
    ''' </summary>
    Public Sub New(ByVal MainHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()
        ' InitializeComponent()를 호출한 다음에 초기화 코드를 추가하세요.
        LawUtilCom.LawFormInit(Me.Controls)
        HwpCtrl = MainHwpCtrl
    End Sub

    Private Sub uSubCheckWordsNew_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        Me.Invalidate()
        ' When the grid has no rows but newTable has data, the binding is cleared and then set
        ' again so the grid binds to the table afresh. If rows are already shown, the focused word
        ' is selected again instead.
        If GridView3.RowCount = 0 And newTable.Rows.Count > 0 Then
            GridControl3.DataSource = Nothing
            GridControl3.DataSource = newTable
        ElseIf GridView3.RowCount > 0 Then
            InsertSelectRow()
            SelectChangeWords()
        End If
    End Sub

    Private Sub uSubCheckWordsNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Columns are only ever added in this method, so reaching SetListColumn again with tables
        ' that already carry them would fail with duplicate column names. Data in newTable means
        ' that setup has already happened.
        If newTable.Rows.Count > 0 Then
            Exit Sub
        End If

        If CboSearchMethod.Properties.Items.Count = 0 Then
            ' Filled only while the search combo is empty. A new, unused ComboBoxEdit stands in
            ' for the middle combo argument.
            uSubCheckWords.ComBoDataSet(CboSearchMethod, New DevExpress.XtraEditors.ComboBoxEdit, CboAppMethod)
        End If


        LawBtnRun.BackgroundImage = My.Resources.버튼1_기본
        LawBtnSearch.BackgroundImage = My.Resources.버튼1_기본
        LbtnNext.BackgroundImage = My.Resources.버튼1_기본
        LbtnReplaceWord.BackgroundImage = My.Resources.버튼1_기본
        LbtnReplaceWordAll.BackgroundImage = My.Resources.버튼1_기본
        LbtnRestoreWord.BackgroundImage = My.Resources.버튼1_기본
        LawBtnReplaceWordODR.BackgroundImage = My.Resources.버튼1_기본


        LawBtnRun.FlatStyle = FlatStyle.Flat
        LbtnNext.FlatStyle = FlatStyle.Flat
        LbtnReplaceWord.FlatStyle = FlatStyle.Flat
        LbtnReplaceWordAll.FlatStyle = FlatStyle.Flat
        LbtnRestoreWord.FlatStyle = FlatStyle.Flat
        LawBtnSearch.FlatStyle = FlatStyle.Flat
        LawBtnReplaceWordODR.FlatStyle = FlatStyle.Flat

        ' Must run before any table is filled, because the handlers below read newTable rows by
        ' column position.
        SetListColumn(table, table2, table3, newTable)

        TableLayoutPanel1.Dock = DockStyle.Fill
        Me.rdoTarget.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Builds four fixed schemas. The handlers rely on the order of the last one: index 1 is val1,
    ''' index 11 is refinetext and index 15 is state. For example, dr(11) in the replace handlers
    ''' reads refinetext, so inserting a column earlier in the list would shift every positional
    ''' read.
    ''' </summary>
    Friend Shared Sub SetListColumn(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)

        table.Columns.Add("key", GetType(String))
        table.Columns.Add("val1", GetType(String))
        table.Columns.Add("val2", GetType(String))
        table.Columns.Add("ChangeWordCnt", GetType(String))
        table.Columns.Add("strIf", GetType(String))

        table2.Columns.Add("key", GetType(String))
        table2.Columns.Add("val1", GetType(String))
        table2.Columns.Add("val2", GetType(String))
        table2.Columns.Add("help", GetType(String))
        table2.Columns.Add("strIf", GetType(String))

        table3.Columns.Add("key", GetType(String))
        table3.Columns.Add("val1", GetType(String))
        table3.Columns.Add("val2", GetType(String))
        table3.Columns.Add("nList", GetType(String))
        table3.Columns.Add("nPara", GetType(String))
        table3.Columns.Add("nPos", GetType(String))
        table3.Columns.Add("Part", GetType(String))
        table3.Columns.Add("cnt", GetType(String))
        table3.Columns.Add("val1cnt", GetType(String))
        table3.Columns.Add("ChangeWordArr", GetType(String()))
        table3.Columns.Add("REGEX", GetType(String))
        table3.Columns.Add("SortIndex", GetType(String))
        table3.Columns.Add("ParentPartSymbol", GetType(String))
        table3.Columns.Add("chk", GetType(Boolean))
        table3.Columns.Add("refinetext", GetType(String))
        table3.Columns.Add("MatchPart", GetType(String))

        SubListTable.Columns.Add("key", GetType(String))
        SubListTable.Columns.Add("val1", GetType(String))
        SubListTable.Columns.Add("val2", GetType(String))
        SubListTable.Columns.Add("nList", GetType(String))
        SubListTable.Columns.Add("nPara", GetType(String))
        SubListTable.Columns.Add("nPos", GetType(String))
        SubListTable.Columns.Add("Part", GetType(String))
        SubListTable.Columns.Add("cnt", GetType(String))
        SubListTable.Columns.Add("val1cnt", GetType(String))
        SubListTable.Columns.Add("CntColunm", GetType(String))
        SubListTable.Columns.Add("ParentPartSymbol", GetType(String))
        SubListTable.Columns.Add("refinetext", GetType(String))
        SubListTable.Columns.Add("IndexOfVal", GetType(String))
        SubListTable.Columns.Add("TotalCnt", GetType(Integer))
        SubListTable.Columns.Add("Color", GetType(System.Drawing.Color))
        SubListTable.Columns.Add("state", GetType(String))
        SubListTable.Columns.Add("AfterWord", GetType(String))
        SubListTable.Columns.Add("ReplaceWord", GetType(String))
        SubListTable.Columns.Add("Checked", GetType(Boolean))
        SubListTable.Columns.Add("HelpText", GetType(String))
        SubListTable.Columns.Add("UserSelection", GetType(String))
        SubListTable.Columns.Add("Seq", GetType(Integer))
    End Sub

    '법령용어 추출 및 그리드 설정
    Private Sub LawBtnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnRun.Click
        ' SetUnderlineAll is called with False before EzLawTerm starts a new extraction.
        SetUnderlineAll(False)
        EzLawTerm()
        ' The search combo, text box and button stay usable only when extraction produced at least
        ' one row.
        If GridView3.RowCount = 0 Then
            CboSearchMethod.Enabled = False
            TxtSearchWord.Enabled = False
            LawBtnSearch.Enabled = False
        Else
            CboSearchMethod.Enabled = True
            TxtSearchWord.Enabled = True
            LawBtnSearch.Enabled = True
        End If

        ' Calls the resize handler directly so the layout height is recomputed after the grid is
        ' refilled.
        uSubCheckWordsNew_Resize(Nothing, Nothing)
    End Sub

    '검색 버튼
    Private Sub LawBtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnSearch.Click
        ' No bound table means extraction has not run yet, so the user is told to run it first
        ' instead of searching.
        Dim dt As DataTable = DirectCast(GridControl3.DataSource, DataTable)
        If dt Is Nothing Then
            MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbCrLf & "검토용어 추출 버튼을 누르세요")
        Else
            SearchWord()
        End If
    End Sub

    '검토용어 설정 버튼 클릭
    Private Sub LawBtnReplaceWordODR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnReplaceWordODR.Click
        Try
            uSubCheckWords_ReportWord.ShowDialog()

        Catch ex As Exception
            ' Any error from the term-settings dialog is shown with the editor's caption rather
            ' than propagated.
            MessageBox.Show(ex.Message, "법령안편집기")
        Finally

        End Try
    End Sub

    Private Sub LbtnReplaceWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnReplaceWord.Click
        Try
            Dim dr As DataRow = GridView3.GetFocusedDataRow()
            FindText(True, dr)
            ' GridView4_FocusedRowChanged only updates Replace_Word when there are two or more
            ' candidates. With a single candidate the word is taken from the focused row's
            ' refinetext cell instead.
            If GridView4.RowCount = 1 Then
                Replace_Word = dr(11)
            End If
            ' Replaces one occurrence of the row's trimmed val2 with the trimmed Replace_Word in
            ' the selected editor. FindText has just been called on the same row.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.ReplaceOneString(dr("val2").ToString.Trim(), Replace_Word.Trim)
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.Cancel()


            ' Marks the row as changed and locks it: replace buttons and the candidate grid are
            ' disabled and Restore is enabled, the reverse of the Restore handler.
            dr("state") = "변경완료"
            dr("UserSelection") = Replace_Word
            LbtnReplaceWord.Enabled = False
            LbtnReplaceWordAll.Enabled = LbtnReplaceWord.Enabled
            GridControl4.Enabled = False
            LbtnRestoreWord.Enabled = True
            FindText(True, dr)
            ' After FindText runs on the changed row, the font colour is set to RGB(0, 0, 255),
            ' which is blue.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.setFontColor(RGB(0, 0, 255), , False)


            FindText(True, dr)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try


    End Sub

    Private Sub LbtnReplaceWordAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnReplaceWordAll.Click
        Try
            Dim dr As DataRow = GridView3.GetFocusedDataRow()
            FindText(True, dr)
            If GridView4.RowCount = 1 Then
                ' Same single-candidate rule as in LbtnReplaceWord_Click.
                Replace_Word = dr(11)
            End If
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.ReplaceOneString(dr("val2").ToString.Trim(), Replace_Word.Trim)
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.Cancel()


            ' The focused row is marked 변경완료 before the count below, so the count covers only the
            ' other rows.
            dr("state") = "변경완료"
            dr("UserSelection") = Replace_Word
            LbtnReplaceWord.Enabled = False
            LbtnReplaceWordAll.Enabled = LbtnReplaceWord.Enabled
            GridControl4.Enabled = False
            LbtnRestoreWord.Enabled = True
            FindText(True, dr)
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.setFontColor(RGB(0, 0, 255), , False)
            Dim nPageCnt As Integer = 0
            ' Counts rows whose GridColumn16 cell equals the focused row's val1, whose
            ' GridColumn17 cell equals its refinetext, and that are not yet 변경완료. Example: the
            ' focused row plus two matching unchanged rows gives nPageCnt = 2.
            For i As Integer = 0 To GridView3.RowCount
                If GridView3.GetRowCellValue(i, GridColumn16) = dr(1) And GridView3.GetRowCellValue(i, GridColumn17) = dr(11) And GridView3.GetRowCellValue(i, GridColumn21) <> "변경완료" Then
                    nPageCnt = nPageCnt + 1
                End If

            Next

            ' Only when other matching rows remain does ReplaceString run for the remaining text.
            ' Each of those rows is then marked changed and coloured blue after FindText.
            If nPageCnt <> 0 Then
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.ReplaceString(dr("val2").ToString.Trim(), Replace_Word.Trim)
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.Cancel()
                For i As Integer = 0 To GridView3.RowCount
                    If GridView3.GetRowCellValue(i, GridColumn16) = dr(1) And GridView3.GetRowCellValue(i, GridColumn17) = dr(11) And GridView3.GetRowCellValue(i, GridColumn21) <> "변경완료" Then
                        Dim dr2 As DataRow = GridView3.GetDataRow(i)
                        dr2("state") = "변경완료"
                        dr2("UserSelection") = Replace_Word
                        FindText(True, dr2)
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.setFontColor(RGB(0, 0, 255), , False)
                    End If
                Next
            End If
            ' Runs FindText on the originally focused row again once the loop has moved across the
            ' others.
            FindText(True, dr)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

    Private Sub LbtnRestoreWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnRestoreWord.Click


        Dim dr As DataRow = GridView3.GetFocusedDataRow()
        FindText(True, dr)
        ' UserSelection is read here, before it is cleared below, so the replaced word can be
        ' turned back into the row's original val2.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.ReplaceOneString(dr("UserSelection"), dr("val2").ToString.Trim)
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.Cancel()
        ' Replace_Word is reset to the ReplaceWord of the first GridView4 row whose GridColumn2
        ' cell is true.
        For i1 As Integer = 0 To GridView4.RowCount
            If GridView4.GetRowCellValue(i1, GridColumn2) Then
                Replace_Word = GridView4.GetRowCellValue(i1, "ReplaceWord")
                Exit For
            End If
        Next

        ' Returns the row to 확인완료 and re-enables the replace buttons and candidate grid, undoing
        ' the lock set by the replace handlers.
        dr("state") = "확인완료"
        dr("UserSelection") = ""
        LbtnReplaceWord.Enabled = True
        LbtnReplaceWordAll.Enabled = LbtnReplaceWord.Enabled
        GridControl4.Enabled = True
        LbtnRestoreWord.Enabled = False
        FindText(True, dr)
        '0915추가 원문으로 되돌리면 변경워드 색상도 변경
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpL).UtilHwp.setFontColor(ConsoleColor.Black, , False)
    End Sub

#Region " 다음 단어 찾기 "
    Private Sub LbtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnNext.Click
        ' Moves only while a later row exists. With 5 rows and the focus on handle 4, nothing
        ' happens.
        If GridView3.FocusedRowHandle < GridView3.RowCount - 1 Then
            GridView3.FocusedRowHandle = GridView3.FocusedRowHandle + 1
            InsertSelectRow()
            SelectChangeWords()
        End If
    End Sub
#End Region

#Region " 3. 리퀘스트 이벤트 "
    Private Sub RepositoryItemRadioGroup1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemRadioGroup1.Click
        Dim focus As DataRow = GridView3.GetFocusedDataRow()      'focused row 정보
        For k As Integer = 0 To GridView4.RowCount - 1
            ' Leaves exactly the clicked candidate checked. With four rows and focus on row 2,
            ' rows 0, 1 and 3 become False.
            InsertSelectTable.Rows(k)("Checked") = IIf(GridView4.FocusedRowHandle = k, True, False)
        Next
        ' Index 15 is the state column, so a row already marked 변경완료 keeps its recorded
        ' replacement instead of taking the new pick.
        If focus(15) = "변경완료" Then                                'MePart가 변경완료 상태일 경우 Exit Sub
            Exit Sub
        Else
            ' Takes the ReplaceWord of the first selected GridView4 row.
            Replace_Word = GridView4.GetRowCellValue((GridView4.GetSelectedRows()(0)), "ReplaceWord")
        End If
    End Sub
#End Region

    Private Sub GridView4_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView4.FocusedRowChanged
        If GridView4.RowCount > 1 Then
            ' Only with more than one candidate, so the single-candidate case is handled in the
            ' replace handlers.
            Replace_Word = GridView4.GetRowCellValue((GridView4.GetSelectedRows()(0)), "ReplaceWord")
        End If
    End Sub

    Private Sub GridView4_CalcRowHeight(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView4.CalcRowHeight
        ' Fixes every candidate row at 19 pixels regardless of content.
        e.RowHeight = 19
    End Sub

    Private Sub GridControl3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridControl3.MouseClick
        ' A click picks a word as the arrow keys do, when the grid has one (before a 검토 it has none).
        If GridView3.RowCount = 0 Then Return
        InsertSelectRow()
        SelectChangeWords()
    End Sub

    Private Sub GridControl3_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridControl3.KeyUp
        ' Only keys that move the focus trigger selection; other keys leave the editor selection
        ' untouched.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Then
            InsertSelectRow()
            SelectChangeWords()
        End If
    End Sub

    Private Sub uSubCheckWordsNew_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()
        ' Keeps 200 pixels below the layout for the rest of the panel. With a height of 600 the
        ' layout is 400 high, and a width of 0 in MaximumSize leaves the width unlimited.
        LayoutControl3.MaximumSize = New Size(0, Me.Height - 200)
        LayoutControl3.Size = New Size(LayoutControl3.Width, Me.Height - 200)
        Me.ResumeLayout()

    End Sub

    Private Sub GridControl3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridControl3.DoubleClick

    End Sub

    Private Sub GridView4_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GridView4.RowClick
        For k As Integer = 0 To GridView4.RowCount - 1
            ' Same single-check rule as the radio group click, applied when a row is clicked
            ' directly.
            InsertSelectTable.Rows(k)("Checked") = IIf(GridView4.FocusedRowHandle = k, True, False)
        Next
    End Sub

    Private Sub TxtSearchWord_Properties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the search exactly as the button does; the handler ignores its arguments,
            ' so Nothing is passed.
            Call LawBtnSearch_Click(Nothing, Nothing)
        End If
    End Sub


End Class
