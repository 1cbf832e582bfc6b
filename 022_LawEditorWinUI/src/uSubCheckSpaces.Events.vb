' Runs a spacing review over the active HWP document. GridView3 lists the found terms and
' GridView4 lists the candidate words for the focused term. Load must give the four shared tables
' their columns before anything fills them. A row is picked by clicking it, by the arrow or page
' keys, or by the Next button, and each of these calls InsertSelectRow and then SelectChangeWords.
' Replace and Restore go through frmMain's workspace tab and record each term's outcome in its
' state and UserSelection columns, with Replace_Word holding the chosen word between handlers.
Imports System.Threading
Imports LawEditor.FrameWork.Com

Partial Public Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Stores the passed HWP control in HwpCtrl after the designer controls exist and LawFormInit
    ''' has run over them; the replace, restore and colour handlers below reach the document through
    ''' frmMain's workspace tab instead.
    ''' </summary>
    Public Sub New(MainHwpCtrl As FrameWork.HwpControl.LEHwpEdit)
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent()를 호출한 다음 초기화 코드를 추가하세요.
        LawUtilCom.LawFormInit(Me.Controls)

        HwpCtrl = MainHwpCtrl
    End Sub

    Private Sub uSubCheckSpaces_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus

    End Sub


    Private Sub uSubCheckSpaces_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ComBoDataSet runs only while the search-method list has no items, so it is not repeated
        ' once that list is filled.
        If Me.CboSearchMethod.Properties.Items.Count = 0 Then uSubCheckWords.ComBoDataSet(CboSearchMethod, CboAppTarget, CboAppMethod)
        Me.LawBtnRun.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnNext.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnReplaceWord.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnRestoreWord.BackgroundImage = My.Resources.버튼1_기본
        Me.LawBtnRun.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.LbtnNext.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.LbtnReplaceWord.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.LbtnRestoreWord.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.lblBefWord.Visible = False

        ' SetListColumn adds columns without checking for existing ones, and DataTable.Columns.Add
        ' throws on a duplicate name, so it must run once per instance and before any code fills
        ' these tables.
        SetListColumn(table, table2, table3, newTable)
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        ' GridControl4 and lblBefWord are hidden while the before-word and help boxes are cleared,
        ' and both end up visible with empty text.
        Me.GridControl4.Visible = False
        Me.lblBefWord.Visible = False
        Me.txtBefWord.RtfText = ""
        Me.txtHelpText.Text = ""
        Me.lblBefWord.Visible = True
        Me.GridControl4.Visible = True
    End Sub

    ''' <summary>
    ''' Tables shared between Load, which gives them their columns, and the loaders below; DataSet
    ''' fills table and table2 with one shared key for each kept entry.
    ''' </summary>
    Dim table As New DataTable
    Dim table2 As New DataTable
    Dim table3 As New DataTable
    Dim newTable As New DataTable
    Public cnt As Integer = 0
    Public nextCnt As Integer = 0
    Dim NextWordCnt As Integer = 0
    Dim ChangeCnt As Integer = 0
    Dim ChangeChk As Boolean = False

#Region "기능 버튼 클릭시"

    Private Sub LawBtnRun_Click(sender As System.Object, e As System.EventArgs) Handles LawBtnRun.Click

        EzLawTerm()
        ' The search combo, text box and button become usable only when EzLawTerm left at least
        ' one row in GridView3, and are disabled on an empty result.
        If Me.GridView3.RowCount = 0 Then
            Me.CboSearchMethod.Enabled = False
            Me.TxtSearchWord.Enabled = False
            Me.LawBtnSearch.Enabled = False
        Else
            Me.CboSearchMethod.Enabled = True
            Me.TxtSearchWord.Enabled = True
            Me.LawBtnSearch.Enabled = True
        End If
        ' Calls the resize handler directly to reapply LayoutControl3's height after the run; the
        ' handler ignores its arguments, so Nothing is passed.
        uSubCheckSpaces_Resize(Nothing, Nothing)
    End Sub


    Private Sub LawBtnSearch_Click(sender As System.Object, e As System.EventArgs) Handles LawBtnSearch.Click

        Dim dt As DataTable = GridControl3.DataSource

        ' A grid that was never given a data source means no extraction has run, so the user is
        ' told to press the extract button and SearchWord is skipped.
        If dt Is Nothing Then
            MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbNewLine & _
            "검토용어 추출 버튼을 누르세요")
            Return
        End If

        SearchWord()

    End Sub

#End Region

#Region "GridControl4(대입, 원상투입) 이벤트 처리"

    Dim Paraidx As Integer = 0
    ''' <summary>
    ''' Replaces the focused term in the document with Replace_Word, colours it blue, and can apply
    ''' the same change to every other pending row with the same values.
    ''' </summary>
    Private Sub LbtnReplaceWord_Click(sender As System.Object, e As System.EventArgs) Handles LbtnReplaceWord.Click
        Try

            Dim row As DataRow = GridView3.GetFocusedDataRow
            FindText(True, row)

            ' A single candidate gives no choice to set Replace_Word, so column 11 of the focused
            ' row is used; with more, Replace_Word keeps the value set by
            ' GridView4_FocusedRowChanged or the radio click.
            If GridView4.RowCount = 1 Then
                Replace_Word = row(11)
            End If

            ' replaceOneString swaps the row's trimmed val2 for the trimmed chosen word in the
            ' word-mode HWP control, and Cancel follows each replace call.
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.replaceOneString(row("val2").ToString.Trim, Replace_Word.Trim)
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.Cancel()

            ' state and UserSelection record the replacement so LbtnRestoreWord can put val2 back;
            ' the replace button and candidate grid stay locked until then.
            row("state") = "변경완료"
            row("UserSelection") = Replace_Word
            Me.LbtnReplaceWord.Enabled = False
            Me.GridControl4.Enabled = False
            Me.LbtnRestoreWord.Enabled = True
            FindText(True, row)

            '' 바꿀말 블루로 변경
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.setFontColor(RGB(0, 0, 255), "", False)

            Dim i As Integer = 0
            ' Counts rows whose GridColumn16 and GridColumn17 values match the focused row's
            ' columns 1 and 11, skipping those whose GridColumn21 already reads 변경완료. Example: two
            ' other matching rows not yet changed give i = 2 and the prompt "동일한 바꿀 말이 2건 존재합니다".
            For j As Integer = 0 To GridView3.RowCount
                If GridView3.GetRowCellValue(j, GridColumn16) = row(1) And GridView3.GetRowCellValue(j, GridColumn17) = row(11) And GridView3.GetRowCellValue(j, GridColumn21) <> "변경완료" Then
                    i = i + 1
                End If
            Next

            If Not i = 0 Then
                ' On Yes, one replaceString call changes the remaining occurrences and the loop
                ' then marks each matching row and colours it blue; on No only the focused row
                ' stays changed.
                If MsgBox("동일한 바꿀 말이 " & i & "건 존재합니다. 일괄 변경하시겠습니까?", MsgBoxStyle.YesNo, "일괄 변경 확인") = MsgBoxResult.Yes Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.replaceString(row("val2").ToString.Trim, Replace_Word.Trim)
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.Cancel()
                    For j As Integer = 0 To GridView3.RowCount
                        If GridView3.GetRowCellValue(j, GridColumn16) = row(1) And GridView3.GetRowCellValue(j, GridColumn17) = row(11) And GridView3.GetRowCellValue(j, GridColumn21) <> "변경완료" Then
                            Dim sameWordRow As DataRow = GridView3.GetDataRow(j)
                            sameWordRow("state") = "변경완료"
                            sameWordRow("UserSelection") = Replace_Word
                            FindText(True, sameWordRow)
                            '' 바꿀말 블루로 변경
                            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                        End If
                    Next
                End If
            End If
            ' FindText is called on the focused row last, so the final call concerns it rather
            ' than the last bulk-changed row.
            FindText(True, row)
        Catch ex As Exception
            ' Any failure shows the exception message, and the steps already done are not undone.
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Undoes LbtnReplaceWord for the focused term and returns the row and buttons to their
    ''' pre-replace state.
    ''' </summary>
    Private Sub LbtnRestoreWord_Click(sender As System.Object, e As System.EventArgs) Handles LbtnRestoreWord.Click

        Dim row As DataRow = GridView3.GetFocusedDataRow

        FindText(True, row)
        ' Puts the row's trimmed val2 back in place of the word in UserSelection, so UserSelection
        ' must still hold what the replace wrote.
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.replaceOneString(CStr(row("UserSelection")), row("val2").ToString.Trim)
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.Cancel()

        ' Replace_Word is reset to the first GridView4 candidate whose GridColumn2 value is true,
        ' so the next replace reuses the ticked choice.
        For i As Integer = 0 To GridView4.RowCount
            If GridView4.GetRowCellValue(i, GridColumn2) Then
                Replace_Word = GridView4.GetRowCellValue(i, "ReplaceWord")
                Exit For
            End If
        Next

        ' 확인완료 marks the row as reviewed but unchanged, and the button states become the reverse
        ' of LbtnReplaceWord's.
        row("state") = "확인완료"
        row("UserSelection") = ""
        Me.LbtnReplaceWord.Enabled = True
        Me.GridControl4.Enabled = True
        Me.LbtnRestoreWord.Enabled = False
        ' The row is located again for the following setFontColor call, whose ConsoleColor.Black
        ' argument has the value 0, the same number RGB(0, 0, 0) gives.
        FindText(True, row)
        '' 사용자 선택기능
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.word).UtilHwp.setFontColor(ConsoleColor.Black, "", False)

    End Sub

#Region "다음 단어 클릭시"

    Private Sub LbtnNext_Click(sender As System.Object, e As System.EventArgs) Handles LbtnNext.Click

        Dim nSourceRowIndex As Integer = GridView3.GetFocusedDataSourceRowIndex
        ' 그리드 전체 건수
        If nSourceRowIndex < GridView3.RowCount Then
            ' Focus moves one row down only while the focused data-source index is below the row
            ' count, and the new row then goes through the same pair of calls as a click.
            GridView3.FocusedRowHandle += 1
            InsertSelectRow()
            SelectChangeWords()
        End If

    End Sub

#End Region

    Dim allChangeCnt As Integer = 0
    Dim allChangeChk As Boolean = False
    Dim RowColorChk As Boolean = False

    ''' <summary>
    ''' Works as a single choice: only the InsertSelectTable row at the focused GridView4 handle
    ''' gets Checked True, which relies on InsertSelectTable rows lining up with GridView4 row
    ''' handles.
    ''' </summary>
    Private Sub RepositoryItemRadioGroup1_Click(sender As System.Object, e As System.EventArgs) Handles RepositoryItemRadioGroup1.Click
        Dim row As DataRow = GridView3.GetFocusedDataRow
        For i As Integer = 0 To GridView4.RowCount - 1
            Me.InsertSelectTable.Rows(i)("Checked") = IIf(Me.GridView4.FocusedRowHandle = i, True, False)
        Next
        ' Column 15 is state in newTable's column order; once a term reads 변경완료, Replace_Word is
        ' left as it is.
        If row(15) = "변경완료" Then
            Return
        Else
            Replace_Word = GridView4.GetRowCellValue(Me.GridView4.GetSelectedRows(0), "ReplaceWord")
        End If
    End Sub

    Private x As New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Dim bSetUnderline As Boolean = False

    ''' <summary>
    ''' Focus sets Replace_Word only when there are two or more candidates; a single candidate is
    ''' taken from the term row in LbtnReplaceWord_Click.
    ''' </summary>
    Private Sub GridView4_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView4.FocusedRowChanged
        If GridView4.RowCount > 1 Then
            Replace_Word = GridView4.GetRowCellValue(Me.GridView4.GetSelectedRows(0), "ReplaceWord")
        End If
    End Sub

    ''' <summary>
    ''' Without a Handles clause this runs only when attached with AddHandler, and it gives each
    ''' GridView4 row a fixed height of 19.
    ''' </summary>
    Private Sub GridView4_CalcRowHeight(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs)
        '' 행높이 조정
        e.RowHeight = 19
    End Sub

    Private Sub GridControl3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridControl3.MouseClick
        ' A click picks a word as the arrow keys do.
        InsertSelectRow()
        SelectChangeWords()
    End Sub

    Private Sub GridControl3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridControl3.KeyUp
        ' Only these navigation keys change the focused term, so other keys leave the candidate
        ' list alone.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Then
            InsertSelectRow()
            SelectChangeWords()
        End If
    End Sub

    Private Sub uSubCheckSpaces_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()
        ' LayoutControl3 is kept 200 pixels shorter than the control, and a MaximumSize width of 0
        ' leaves its width unlimited. Example: at a height of 650 it becomes 450 tall at its
        ' current width.
        Me.LayoutControl3.MaximumSize = New Size(0, Me.Height - 200)
        Me.LayoutControl3.Size = New Size(LayoutControl3.Width, Me.Height - 200)
        Me.ResumeLayout()
    End Sub

    Private Sub GridControl3_DoubleClick(sender As Object, e As System.EventArgs) Handles GridControl3.DoubleClick

    End Sub

    ''' <summary>
    ''' Makes the same single-choice marking as the radio click, and like CalcRowHeight it has no
    ''' Handles clause.
    ''' </summary>
    Private Sub GridView4_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        For i As Integer = 0 To GridView4.RowCount - 1
            Me.InsertSelectTable.Rows(i)("Checked") = IIf(Me.GridView4.FocusedRowHandle = i, True, False)
        Next
    End Sub

    ''' <summary>
    ''' Only the first three tables come through their parameters, while the fourth column set goes
    ''' straight to the newTable field; the Load call passes newTable as SubListTable, so both name
    ''' one table there.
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
        newTable.Columns.Add("Color", GetType(Color))
        newTable.Columns.Add("state", GetType(String))
        newTable.Columns.Add("AfterWord", GetType(String))
        newTable.Columns.Add("ReplaceWord", GetType(String))
        newTable.Columns.Add("Checked", GetType(Boolean))
        newTable.Columns.Add("HelpText", GetType(String))
        newTable.Columns.Add("UserSelection", GetType(String))
    End Sub

    ''' <summary>
    ''' Fills table with each entry's left-hand word and table2 with its right-hand word and target
    ''' or help text, one row pair per kept "■" line.
    ''' </summary>
    Private Sub DataSet(ByRef table As DataTable, ByRef table2 As DataTable)
        Dim strData As String = LawEditorProgramInfo.wordAnalysisSpace
        Dim strHelp As String = LawEditorProgramInfo.wordAnalysisNewHelp

        Try
            ' Any exception other than NullReferenceException shows its message and ends the loop,
            ' so rows already added stay and later lines are not read.
            Dim lines As String() = strData.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            Dim idx As Integer = 1
            For i As Integer = 0 To lines.Length - 1
                ' vbLf is removed only for this test, so a line that keeps a leading LF from the
                ' split still counts as an entry.
                If lines(i).Replace(vbLf, "").StartsWith("■") Then
                    Dim arr As String() = lines(i).Split("▶"c)
                    Dim row As DataRow = table.NewRow
                    ' Example: "■ A ▶ B→C" gives table (1, "A") and table2 (1, " B", "C"), with
                    ' "C" then possibly replaced by its help text.
                    row(0) = idx
                    row(1) = arr(0).Replace("■", "").Trim
                    table.Rows.Add(row)
                    Dim row2 As DataRow = table2.NewRow
                    row2(0) = idx
                    ' Without an arrow the whole right side goes into val1, and val2 is left
                    ' unset.
                    If arr(1).Contains("→") Then
                        row2(1) = arr(1).Split("→"c)(0)
                        row2(2) = arr(1).Split("→"c)(1)
                        ' The empty Then branch keeps val2 as the target word when strHelp has no
                        ' "■" entry for it.
                        If strHelp.IndexOf("■" & row2(2).ToString.Trim) = -1 Then
                        Else
                            ' Takes the help text that starts after the first double quote
                            ' following the target's first occurrence in strHelp, and stops before
                            ' the next "■".
                            ' Without a later "■" the help text runs to the end of strHelp.
                            Dim nQuote As Integer = strHelp.IndexOf("""", strHelp.IndexOf(row2(2).ToString.Trim) + 1)
                            Dim nEnd As Integer = strHelp.IndexOf("■", nQuote)
                            If nEnd = -1 Then nEnd = strHelp.Length
                            row2(2) = strHelp.Substring(nQuote + 1, nEnd - nQuote - 1)
                        End If
                    Else
                        row2(1) = arr(1)
                    End If
                    ' An entry whose two sides match after trimming is dropped from both tables,
                    ' yet idx still advances, so keys can skip. Example: "■ A ▶ A" removes key 1
                    ' and the next entry gets key 2.
                    If row(1) = row2(1).ToString.Trim Then
                        table.Rows.RemoveAt(table.Rows.Count - 1)
                    Else
                        table2.Rows.Add(row2)
                    End If
                    idx = idx + 1
                End If
            Next
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As NullReferenceException
            ' A NullReferenceException, such as from a source string that is Nothing, is reported
            ' as a missing analysis file.
            MessageHelper.openMessageBox("용어검토를 실행하기 위한 파일이 없습니다.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the two parts from ConvertRegex into columns 2 and 3 of each row, built from that
    ''' row's trimmed column 1. Rows for which ConvertRegex returns Nothing are left unchanged. Any
    ''' exception ends the loop silently, and rows converted before it keep their new values.
    ''' </summary>
    Private Sub DataSet2(ByRef table As DataTable)
        Try
            For i As Integer = 0 To table.Rows.Count - 1
                Dim arrRegex As String() = ConvertRegex(table.Rows(i)(1).ToString.Trim, True)
                If arrRegex IsNot Nothing Then
                    table.Rows(i)(2) = arrRegex(0)
                    table.Rows(i)(3) = arrRegex(1)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
