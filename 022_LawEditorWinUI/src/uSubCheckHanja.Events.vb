' Lets the user review terms flagged in the open HWP document and swap each one for a suggested
' replacement. Load builds the column layouts and parses the term data into table and table2, then
' DataSet2 fills in their regex columns. The run button calls EzLawTerm. Picking a row in
' GridView3 by click, arrow key, the next button or Enter on the control calls InsertSelectRow and
' then SelectChangeWords. Replace and restore edit the document shown in frmMain's selected editor
' tab and record the outcome in the row's "state" and "UserSelection" columns; both depend on
' Replace_Word being set first by the GridView4 handlers.
Imports System.Text.RegularExpressions
Imports LawEditor.Common
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' One row per "■" entry. Column 1 holds the term; DataSet2 later writes ConvertRegex output
    ''' into columns 2 and 3.
    ''' </summary>
    Dim table As New DataTable
    ''' <summary>
    ''' Shares its key numbers with table; holds each term's comment and its help text (or the bare
    ''' help key).
    ''' </summary>
    Dim table2 As New DataTable
    Dim table3 As New DataTable
    ''' <summary>
    ''' Result table whose layout SetListColumn fixes. By position, index 11 is "refinetext" and
    ''' index 15 is "state", which the handlers read by number.
    ''' </summary>
    Dim newTable As New DataTable
    Public cnt As Int32 = 0
    Public nextCnt As Integer = 0
    Dim NextWordCnt As Integer = 0
    Dim ChangeCnt As Integer = 0
    Dim ChangeChk As Boolean = False
    Dim Paraidx As Integer = 0

    Dim allChangeCnt As Integer = 0
    Dim allChangeChk As Boolean = False
    Dim RowColorChk As Boolean = False
    Dim x As New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Dim bSetUnderline As Boolean = False



    Public Sub New(ByVal MainHwpCtrl As LEHwpEdit)
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()
        ' InitializeComponent() 호출 뒤 초기화 코드를 추가하세요.
        Call LawUtilCom.LawFormInit(Me.Controls)

        ' The handlers in this file reach the editor through the parent frmMain's selected tab,
        ' not through this field.
        HwpCtrl = MainHwpCtrl


    End Sub
    Private Sub uSubCheckHanja_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter


        Me.Invalidate()
        ' When the grid is empty but results exist, clearing DataSource before reassigning it
        ' forces the grid to rebind. When rows are already shown, only the selection panel and
        ' editor are re-synced.
        If GridView3.RowCount = 0 And newTable.Rows.Count > 0 Then
            GridControl3.DataSource = Nothing
            GridControl3.DataSource = newTable
        ElseIf GridView3.RowCount > 0 Then
            InsertSelectRow()
            SelectChangeWords()
        End If

    End Sub
    Private Sub uSubCheckHanja_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    End Sub
    Private Sub uSubCheckHanja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Once results exist, setup is skipped. Running SetListColumn again would add columns with
        ' the same names, and DataTable.Columns.Add throws on a duplicate name.
        If newTable.Rows.Count > 0 Then
            Exit Sub
        End If

        If CboSearchMethod.Properties.Items.Count = 0 Then uSubCheckWords.ComBoDataSet(CboSearchMethod, CboAppTarget, CboAppMethod)
        Me.LawBtnRun.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnNext.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnReplaceWord.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnRestoreWord.BackgroundImage = My.Resources.버튼1_기본

        LawBtnRun.FlatStyle = Windows.Forms.FlatStyle.Flat
        LbtnNext.FlatStyle = Windows.Forms.FlatStyle.Flat
        LbtnReplaceWord.FlatStyle = Windows.Forms.FlatStyle.Flat
        LbtnRestoreWord.FlatStyle = Windows.Forms.FlatStyle.Flat
        ' Must run before DataSet, which writes the new rows by column index. With no columns
        ' those writes would fail and end in the generic Catch.
        Me.SetListColumn(table, table2, table3, newTable)

        '변경내역 리스트 데이터 셋
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        ' No third argument is passed, so DataSet parses LawEditorProgramInfo.wordAnalysisHanja.
        Me.DataSet(table, table2)
        ' Runs after DataSet because it reads column 1 of the rows DataSet just added.
        DataSet2(table)

    End Sub
    '용어 변환
    Private Sub LawBtnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnRun.Click
        EzLawTerm()

        ' Search controls stay usable only when extraction left rows in the grid.
        If Me.GridView3.RowCount = 0 Then
            Me.CboSearchMethod.Enabled = False
            Me.TxtSearchWord.Enabled = False
            Me.LawBtnSearch.Enabled = False
        Else
            Me.CboSearchMethod.Enabled = True
            Me.TxtSearchWord.Enabled = True
            Me.LawBtnSearch.Enabled = True
        End If

        ' Called directly so LayoutControl3's height is recomputed for the new content.
        uSubCheckHanja_Resize(Nothing, Nothing)
    End Sub

    Private Sub LawBtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnSearch.Click
        ' Stays Nothing until a data source has been bound, which is how "nothing extracted yet"
        ' is detected.
        Dim SourceTable As System.Data.DataTable = Me.GridControl3.DataSource


        If SourceTable Is Nothing Then
            FrameWork.Com.MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbCrLf & "검토용어 추출 버튼을 누르세요")
            Exit Sub
        End If

        SearchWord()
    End Sub
    '선택단어 변경
    Private Sub LbtnReplaceWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnReplaceWord.Click
        Try


            Dim focusedRow As System.Data.DataRow = Me.GridView3.GetFocusedDataRow


            FindText(True, focusedRow)

            ' With exactly one candidate, the replacement comes from column 11 of the focused row.
            ' With more, Replace_Word keeps whatever the GridView4 focus or radio handlers last
            ' stored.
            If GridView4.RowCount = 1 Then Replace_Word = focusedRow(11)

            ' ParentForm must be a frmMain, or the cast throws and the Catch below shows the
            ' message.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.ReplaceOneString(focusedRow("val2").ToString().Trim(), Replace_Word.Trim())
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.Cancel()
            ' UserSelection records the inserted text, because restore searches the document for
            ' it to put val2 back.
            focusedRow("state") = "변경완료"
            focusedRow("UserSelection") = Replace_Word
            ' The row is now in its changed state, so replacing is locked and only restoring is
            ' offered.
            LbtnReplaceWord.Enabled = False
            Me.GridControl4.Enabled = False
            LbtnRestoreWord.Enabled = True
            ' The text is located again after the swap so the colour change applies to the new
            ' word.
            FindText(True, focusedRow)
            '현재 node 파란색으로 변경
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.setFontColor(RGB(0, 0, 255), "", False)

            ' Counts other rows with the same values in GridColumn16 and GridColumn17 as the
            ' focused row's columns 1 and 11 and not yet "변경완료". The focused row is already
            ' marked, so it is excluded. Example: three matching rows, one just replaced, gives
            ' Savecount 2.
            Dim Savecount = 0
            For j = 0 To GridView3.RowCount
                If GridView3.GetRowCellValue(j, GridColumn16) = focusedRow(1) And GridView3.GetRowCellValue(j, GridColumn17) = focusedRow(11) And GridView3.GetRowCellValue(j, GridColumn21) <> "변경완료" Then
                    Savecount += 1
                End If
            Next
            If Not Savecount = 0 Then
                Dim msg = MsgBox("동일한 바꿀 말이 " & Savecount & "건 존재합니다. 일괄 변경하시겠습니까?", MsgBoxStyle.YesNo, "일괄 변경 확인")
                If msg = MsgBoxResult.Yes Then
                    ' On Yes, ReplaceString is used instead of ReplaceOneString for the document.
                    ' Then each matching row is marked, located and coloured blue one by one.
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.ReplaceString(focusedRow("val2").ToString().Trim(), Replace_Word.Trim())
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.Cancel()
                    For j = 0 To GridView3.RowCount
                        If GridView3.GetRowCellValue(j, GridColumn16) = focusedRow(1) And GridView3.GetRowCellValue(j, GridColumn17) = focusedRow(11) And GridView3.GetRowCellValue(j, GridColumn21) <> "변경완료" Then
                            Dim sameWordRow As System.Data.DataRow = Me.GridView3.GetDataRow(j)
                            sameWordRow("state") = "변경완료"
                            sameWordRow("UserSelection") = Replace_Word
                            FindText(True, sameWordRow)
                            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                        End If
                    Next
                End If
            End If

            ' Leaves the selection on the focused row after any batch changes.
            FindText(True, focusedRow)
        Catch ex As Exception
            ' Any failure is only shown. Rows already marked before the error keep their new
            ' state.
            MsgBox(ex.Message)
        End Try

    End Sub
    '선택단어 원어로 되돌리기
    Private Sub LbtnRestoreWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnRestoreWord.Click
        Dim focusedRow As System.Data.DataRow = Me.GridView3.GetFocusedDataRow
        FindText(True, focusedRow)
        ' Reverses the earlier swap: finds the UserSelection text and writes the trimmed val2
        ' back.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.ReplaceOneString(focusedRow("UserSelection"), focusedRow("val2").ToString().Trim())
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.Cancel()
        '12.12.19 UserSelection값 가져오기
        For j = 0 To GridView4.RowCount
            If GridView4.GetRowCellValue(j, GridColumn2) Then
                Replace_Word = GridView4.GetRowCellValue(j, "ReplaceWord")
                Exit For
            End If
        Next
        focusedRow("state") = "확인완료"
        focusedRow("UserSelection") = ""
        Me.LbtnReplaceWord.Enabled = True
        Me.GridControl4.Enabled = True
        Me.LbtnRestoreWord.Enabled = False
        FindText(True, focusedRow)
        '현재 node 검은색으로 변경
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.EditorPage).UtilHwp.setFontColor(ConsoleColor.Black, "", False)

    End Sub
    '다음단어 선택
    Private Sub LbtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnNext.Click
        ' Moves focus one row down and refreshes the panel and editor for the new row.
        If GridView3.GetFocusedDataSourceRowIndex < GridView3.RowCount Then
            GridView3.FocusedRowHandle += 1
            Me.InsertSelectRow()
            Me.SelectChangeWords()
        End If

    End Sub


    Private Sub RepositoryItemRadioGroup1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemRadioGroup1.Click

        Dim focusedRow As System.Data.DataRow = Me.GridView3.GetFocusedDataRow

        ' Only the focused candidate stays Checked. Row i of InsertSelectTable is matched to grid
        ' row handle i, so both must stay in the same order.
        For i = 0 To GridView4.RowCount - 1
            InsertSelectTable.Rows(i)("Checked") = IIf(GridView4.FocusedRowHandle = i, True, False)
        Next

        ' For a row already changed, Replace_Word is left untouched.
        If focusedRow(15) = "변경완료" Then
            Exit Sub
        Else
            Replace_Word = GridView4.GetRowCellValue(GridView4.GetSelectedRows()(0), "ReplaceWord")
        End If

    End Sub

    Private Sub GridView4_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView4.FocusedRowChanged
        ' Only with several candidates. The single-candidate case is resolved from column 11 when
        ' the replace button is clicked.
        If GridView4.RowCount > 1 Then
            Replace_Word = GridView4.GetRowCellValue(GridView4.GetSelectedRows()(0), "ReplaceWord")
        End If
    End Sub

    Private Sub GridView4_CalcRowHeight(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView4.CalcRowHeight
        ' Every candidate row gets a fixed height of 19 pixels.
        e.RowHeight = 19
    End Sub
    Private Sub GridControl3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridControl3.MouseClick
        ' A click picks a word as the arrow keys do.
        InsertSelectRow()
        SelectChangeWords()
    End Sub

    '단어 리스트에서 방향키 사용시
    Private Sub GridControl3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridControl3.KeyUp

        ' Only navigation keys refresh the selection; typing in the grid does not.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Then
            InsertSelectRow()
            Me.SelectChangeWords()
        End If

    End Sub
    'form resize
    Private Sub uSubCheckHanja_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()
        ' The list panel tracks the control's height minus 200: a 700-pixel control gives a
        ' 500-pixel panel. A maximum width of 0 leaves width unlimited.
        LayoutControl3.MaximumSize = New System.Drawing.Size(0, Me.Height - 200)
        LayoutControl3.Size = New System.Drawing.Size(Me.LayoutControl3.Width, Me.Height - 200)
        Me.ResumeLayout()
    End Sub

    Private Sub GridControl3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl3.DoubleClick
    End Sub
    ''' <summary>
    ''' Same Checked sync as the radio click, but Replace_Word is not updated here.
    ''' </summary>
    Private Sub GridView4_RowClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GridView4.RowClick
        For i = 0 To GridView4.RowCount - 1
            InsertSelectTable.Rows(i)("Checked") = IIf(GridView4.FocusedRowHandle = i, True, False)
        Next

    End Sub


    Private Sub TxtSearchWord_Properties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchWord.KeyDown
        ' Enter in the search box runs the same check and search as the button.
        If e.KeyCode = Keys.Enter Then
            LawBtnSearch_Click(Nothing, Nothing)
        End If
    End Sub


#Region "컬럼 설정"
    ''' <summary>
    ''' Column order matters, since DataSet, DataSet2 and the click handlers address these columns
    ''' by index.
    ''' </summary>
    Private Sub SetListColumn(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)

        table.Columns.Add("key", GetType(String))
        table.Columns.Add("val1", GetType(String))
        table.Columns.Add("val2", GetType(String))
        table.Columns.Add("ChangeWordCnt", GetType(String))

        table2.Columns.Add("key", GetType(String))
        table2.Columns.Add("val1", GetType(String))
        table2.Columns.Add("val2", GetType(String))
        table2.Columns.Add("help", GetType(String))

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

        newTable.Columns.Add("key", GetType(String))
        newTable.Columns.Add("val1", GetType(String))
        newTable.Columns.Add("val2", GetType(String))
        newTable.Columns.Add("nList", GetType(String))
        newTable.Columns.Add("nPara", GetType(String))
        newTable.Columns.Add("nPos", GetType(String))
        newTable.Columns.Add("Part", GetType(String))
        newTable.Columns.Add("cnt", GetType(String))
        newTable.Columns.Add("val1cnt", GetType(String))
        newTable.Columns.Add("CntColunm", GetType(String))
        newTable.Columns.Add("ParentPartSymbol", GetType(String))
        newTable.Columns.Add("refinetext", GetType(String))
        newTable.Columns.Add("IndexOfVal", GetType(String))
        newTable.Columns.Add("TotalCnt", GetType(Integer))
        newTable.Columns.Add("Color", GetType(System.Drawing.Color))
        newTable.Columns.Add("state", GetType(String))
        newTable.Columns.Add("AfterWord", GetType(String))
        newTable.Columns.Add("ReplaceWord", GetType(String))
        newTable.Columns.Add("Checked", GetType(Boolean))
        newTable.Columns.Add("HelpText", GetType(String))
        newTable.Columns.Add("UserSelection", GetType(String))
    End Sub
#End Region

#Region "데이터 셋 세팅"
    Friend Shared Sub DataSet(ByRef table As DataTable, ByRef table2 As DataTable, Optional ByVal HanjaData As String = Nothing)

        If HanjaData Is Nothing Then HanjaData = FrameWork.Com.LawEditorProgramInfo.wordAnalysisHanja
        Dim HelpData As String = FrameWork.Com.LawEditorProgramInfo.wordAnalysisNewHelp

        Try
            ' Blank entries are dropped by the split, so only non-empty lines reach the "■" test.
            Dim sp As String() = HanjaData.Split(FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            ' The same running number keys both the table row and its table2 row, linking a term
            ' to its comment and help.
            Dim nCount As Integer = 1

            For i = 0 To sp.Length - 1
                ' A leading line feed is stripped before the test, so entries split off from CRLF
                ' text still count.
                If sp(i).Replace(vbLf, "").StartsWith("■") Then
                    ' Every entry line needs a "▶". Without it RowStr(1) throws, and the generic
                    ' Catch ends loading of all later lines and shows the error message.
                    Dim RowStr As String() = sp(i).Split("▶")
                    Dim dr1 As DataRow = table.NewRow()
                    dr1(0) = nCount
                    dr1(1) = RowStr(0).Replace("■", "").Trim()
                    table.Rows.Add(dr1)

                    Dim dr2 As DataRow = table2.NewRow()

                    dr2(0) = nCount

                    ' Only the first two parts around "→" are used. "■A▶B→C" gives table row (1,
                    ' "A") and table2 row (1, "B", then either C's help text or "C").
                    If RowStr(1).Contains("→") Then
                        dr2(1) = RowStr(1).Split("→")(0)            '주석
                        dr2(2) = RowStr(1).Split("→")(1)                '도움말

                        If HelpData.IndexOf("■" & dr2(2).ToString().Trim()) = -1 Then


                        Else
                            ' The help text for a term is what stands between the first pair of
                            ' double quotes after the term's first match in HelpData. Only terms
                            ' found with a leading "■" get this lookup; others keep the bare help key.
                            Dim quote As Integer = HelpData.IndexOf("""", HelpData.IndexOf(dr2(2).ToString().Trim()) + 1)
                            dr2(2) = HelpData.Substring(quote + 1, HelpData.IndexOf("""", quote + 1) - quote - 1)
                        End If
                    Else
                        dr2(1) = RowStr(1)
                    End If

                    ' An entry whose comment equals its term adds no rows to either table. nCount
                    ' still advances, so "■A▶A" as the first entry leaves key 1 unused.
                    If dr1(1) = dr2(1).ToString().Trim() Then
                        table.Rows.RemoveAt(table.Rows.Count - 1)
                    Else
                        table2.Rows.Add(dr2)
                    End If

                    nCount += 1
                Else
                    nCount = nCount
                End If
            Next
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch NullEx As System.NullReferenceException
            ' Raised when HanjaData or HelpData is Nothing, hence the missing-file message.
            FrameWork.Com.MessageHelper.openMessageBox("용어검토를 실행하기 위한 파일이 없습니다.")
        Catch ex As Exception
            FrameWork.Com.MessageHelper.openMessageBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' For each term row, ConvertRegex on the trimmed term fills columns 2 and 3 from result
    ''' elements 0 and 1. A Nothing result leaves that row as it was.
    ''' </summary>
    Friend Shared Sub DataSet2(ByRef table As DataTable)

        Dim ConvertArray() As String
        For i = 0 To table.Rows.Count - 1
            ConvertArray = ConvertRegex(table.Rows(i)(1).ToString().Trim(), True)
            If Not ConvertArray Is Nothing Then
                table.Rows(i)(2) = ConvertArray(0)
                table.Rows(i)(3) = ConvertArray(1)
            End If
        Next
    End Sub

#End Region

End Class
