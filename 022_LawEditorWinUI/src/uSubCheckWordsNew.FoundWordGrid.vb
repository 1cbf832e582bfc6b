' Drives a review grid of flagged words: GridView3 lists each found term and GridView4 lists
' replacement suggestions for the focused term. InsertSelectRow builds the suggestion rows as RTF
' excerpts of the source text with the term in bold blue. It also switches the editor's left tab
' and loads that row's data, and it marks the row's review state. FindText moves the HWP editor
' caret to the row's stored position and searches there, and SearchWord filters newTable into
' GridControl3 before rebuilding the suggestions. The style handlers colour rows by the same
' "state" column that InsertSelectRow and GridView3_FocusedRowChanged rewrite.
Imports System.Text
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Rebuilds InsertSelectTable from the focused GridView3 row. The first row is for the flagged
    ''' term itself, and one row follows for each listed alternative.
    ''' </summary>
    Private Sub InsertSelectRow()
        ' Any failure here ends in the Catch, which clears the suggestion grid, help text and
        ' "replace all" button.
        Try
            ' If no row is focused, DR is Nothing and the first DR(10) access throws into the
            ' Catch.
            Dim DR As DataRow = GridView3.GetFocusedDataRow

            ' Copy then Clear gives an empty table with newTable's columns, so newRow can use
            ' columns 1, 10, 16, 17 and 18 while newTable's rows stay untouched.
            InsertSelectTable = newTable.Copy
            InsertSelectTable.Clear()

            ' The prefix of column 10, with its two leading spaces, picks the view: "  별표" picks
            ' ByulPyo, "  서식" picks First, "  부칙" picks Addenda, and anything else picks All. The
            ' tab is switched only when it is not already selected.
            If DR(10).ToString.StartsWith("  별표") Then
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.SelectLawViewType <> LawViewType.ByulPyo Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.ByulPyo)
                End If
                ' Data for the key in column 7 is loaded only when it differs from the stored key,
                ' which is then updated. Focusing another row with the same key therefore skips
                ' the reload.
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow <> DR(7) Then
                    CType(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(LawViewType.ByulPyo, DR(7))
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = DR(7)
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                End If
            ElseIf DR(10).ToString.StartsWith("  서식") Then
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.SelectLawViewType <> LawViewType.First Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.First)
                End If
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow <> DR(7) Then
                    CType(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(LawViewType.First, DR(7))
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = DR(7)
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                End If
            ElseIf DR(10).ToString.StartsWith("  부칙") Then
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.SelectLawViewType <> LawViewType.Addenda Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.Addenda)
                End If
            Else
                If (CType(Me.ParentForm, frmMain)).workspaceEditorTab.SelectLawViewType <> LawViewType.All Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.All)
                End If
            End If


            ' A row that is neither "변경완료" nor "통과" becomes "확인완료". So after this line the state
            ' is one of three values, and that is what the replace-all test at the end relies on.
            If DR(15) <> "변경완료" And DR(15) <> "통과" Then
                DR(15) = "확인완료"
            End If

            Dim val2 As String() = New String(2) {}

            ' Column 11 holds alternatives separated by '/'. For example, "A/B/" splits into "A",
            ' "B" and "", and the empty item is skipped in the loop below.
            Dim valque As String = DR(11).ToString
            Dim vals As String() = valque.Split(New Char() {"/"c})

            Dim newRow As DataRow = InsertSelectTable.NewRow
            Dim rep As String = System.Text.RegularExpressions.Regex.Escape(DR(1).ToString)

            ' Takes up to three words on each side of the term as the excerpt. rep is the term
            ' with regex special characters escaped, so a term such as A(B) matches literally.
            Dim val As String = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,3}|(\S+\s\S+){0,3})" & rep & "(\S+\s\S+|\s\S+|.){0,3}").Value
            ' Excerpt length tuning. A source under 40 characters is used whole, and an excerpt
            ' under 20 characters is widened to four words a side. One over 40 is narrowed: with 2
            ' before and 3 after when the term sits past index 20, otherwise 3 before and 2 after.
            ' If it is still over 40, it goes to 2/2 and then 1/1.
            If DR(6).ToString.Length < 40 Then
                val = DR(6).ToString
            ElseIf val.Length < 20 Then
                val = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,4}|(\S+\s\S+){0,4})" & rep & "(\S+\s\S+|\s\S+|.){0,4}").Value
            ElseIf val.Length > 40 Then
                ' IndexOf uses the unescaped term and measures its position inside the excerpt,
                ' not inside the whole source text.
                If val.IndexOf(DR(1).ToString) > 20 Then
                    val = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,2}|(\S+\s\S+){0,2})" & rep & "(\S+\s\S+|\s\S+|.){0,3}").Value
                Else
                    val = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,3}|(\S+\s\S+){0,3})" & rep & "(\S+\s\S+|\s\S+|.){0,2}").Value
                End If
                If val.Length > 40 Then
                    val = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,2}|(\S+\s\S+){0,2})" & rep & "(\S+\s\S+|\s\S+|.){0,2}").Value
                End If
                If val.Length > 40 Then
                    val = System.Text.RegularExpressions.Regex.Match(DR(6), "((\S+(\s{1,})?){0,1}|(\S+\s\S+){0,1})" & rep & "(\S+\s\S+|\s\S+|.){0,1}").Value
                End If
                If val.Length > 40 Then
                    val = val
                End If
            End If

            Dim fh1 As String
            Dim fh2 As String
            ' fh1 and fh2 become "~" when the trimmed excerpt does not reach the start or the end
            ' of the trimmed source. This marks that text was cut on that side.
            If DR(6).ToString.Trim.StartsWith(val.Trim) Then
                fh1 = ""
            Else
                fh1 = "~"
            End If
            If DR(6).ToString.Trim.EndsWith(val.Trim) Then
                fh2 = ""
            Else
                fh2 = "~"
            End If

            newRow(1) = val

            ' The excerpt is split at the flagged term, so vals2(0) is the text before it and
            ' vals2(1) the text after it. If the term does not occur in val, vals2 has one element
            ' and reading vals2(1) throws. The Catch then clears the suggestion grid and help
            ' text.
            Dim valque2 As String = New System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(DR(1).ToString.Trim)).Replace(val, "/", 1)
            Dim vals2 As String() = valque2.Split(New Char() {"/"c})


            ' For "  별표" and "  서식" rows the excerpt is cut to the line holding the term. The text
            ' before starts at its last CRLF and the text after ends before its first CRLF, and
            ' the "~" is dropped on any side cut this way or left blank.
            If DR(10).ToString.StartsWith("  별표") Or DR(10).ToString.StartsWith("  서식") Then
                If vals2(0).EndsWith(vbCrLf) Then
                    fh1 = ""
                    vals2(0) = ""
                ElseIf vals2(0).IndexOf(vbCrLf) > 0 Then
                    fh1 = ""
                    vals2(0) = vals2(0).Substring(vals2(0).LastIndexOf(vbCrLf))
                ElseIf vals2(0).Trim = "" Then
                    fh1 = ""
                    vals2(0) = ""
                End If
                If vals2(1).StartsWith(vbCrLf) Then
                    fh2 = ""
                    vals2(1) = ""
                ElseIf vals2(1).IndexOf(vbCrLf) > 0 Then
                    fh2 = ""
                    vals2(1) = vals2(1).Substring(0, vals2(1).IndexOf(vbCrLf))
                ElseIf vals2(1).Trim = "" Then
                    fh2 = ""
                    vals2(1) = ""
                End If
            End If

            newRow(10) = DR(10)
            Dim insertpoint As Integer = -1

            ' Column 16 is an RTF string in three groups: the text before the term in the plain
            ' font, the term in colour 2 (blue) and bold, then the text after followed by fh2.
            newRow(16) = _
                "{\rtf1{\fonttbl{\f0\fbidi \froman\fcharset0\fprq2{\*\panose 02020603050405020304}Times New Roman;}" & _
            "{\f20\fbidi \fmodern\fcharset129\fprq2{\*\panose 020b0600000101010101}\'b1\'bc\'b8\'b2{\*\falt Gulim};}}" & _
            "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;}{\rtlch\fcs1 \fs25 \loch\f20 " & fh1 & LTrim(vals2(0)) & _
            "}{\rtlch\fcs1 \af31507\afs24 \fs24\cf2\kerning0 \loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20\b " & _
            DR(1) & "}{\rtlch\fcs1 \af31507\afs24 \fs24\kerning0 \loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20 " & vals2(1) & fh2 & "}}"


            ' Column 17 holds the word offered as the replacement, and for this first row it is
            ' the flagged term itself.
            newRow(17) = DR(1)
            ' Rows.Add with ItemArray adds a new row from the current values. That lets the same
            ' newRow be rewritten and added again for each alternative below.
            InsertSelectTable.Rows.Add(newRow.ItemArray)

            '추가

            For l As Integer = 0 To vals.Length - 1
                ' Empty items and items that equal the term once trimmed are skipped. For example,
                ' with term T and column 11 "X/ T /Y", the table gets rows for T, X and Y.
                If vals(l) = "" Then
                    Continue For
                ElseIf l = insertpoint Then
                    Continue For
                ElseIf vals(l).Trim = DR(1) Then
                    Continue For
                Else
                    newRow(16) = "{\rtf1{\fonttbl{\f0\fbidi \froman\fcharset0\fprq2{\*\panose 02020603050405020304}Times New Roman;}" & _
            "{\f20\fbidi \fmodern\fcharset129\fprq2{\*\panose 020b0600000101010101}\'b1\'bc\'b8\'b2{\*\falt Gulim};}}" & _
            "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;}{\rtlch\fcs1 \fs25 \loch\f20 " & fh1 & _
            LTrim(vals2(0)) & "}{\rtlch\fcs1 \af31507\afs24 \fs24\cf2\kerning0 \loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20\b " & vals(l).Trim & "}{\rtlch\fcs1 \af31507\afs24 \fs24\kerning0 \loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20 " & vals2(1) & fh2 & "}}"
                    newRow(17) = vals(l).Trim
                    InsertSelectTable.Rows.Add(newRow.ItemArray)
                End If

            Next
            ' Column 18 is set to True on the first row only, the row for the original term.
            InsertSelectTable.Rows(0).Item(18) = True

            GridControl4.DataSource = InsertSelectTable
            ' Reads ReplaceWord from GridView4's first selected row. If nothing is selected,
            ' indexing the empty array throws and the Catch clears the suggestion grid.
            Replace_Word = GridView4.GetRowCellValue(GridView4.GetSelectedRows()(0), "ReplaceWord")
            GridView4.Focus()
            txtHelpText.Text = DR.Item(16)

            ' Counts GridView3 rows whose val1 equals the term. Replace-all is enabled only when
            ' the term occurs in more than one row and the state is "확인완료" or "통과", that is,
            ' anything but "변경완료". For example, a term on three rows with state "확인완료" enables it.
            Dim cnt As Integer = 0
            For i As Integer = 0 To GridView3.RowCount - 1
                If DR(1) = GridView3.GetRowCellValue(i, "val1") Then
                    cnt += 1

                End If
            Next
            LbtnReplaceWordAll.Enabled = False

            If cnt > 1 And (DR(15) = "확인완료" Or DR(15) = "통과") Then
                LbtnReplaceWordAll.Enabled = True
            End If

        Catch ex As Exception
            txtHelpText.Text = ""
            GridControl4.DataSource = Nothing
            LbtnReplaceWordAll.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' chk = True goes straight to caret positioning. chk = False first asks whether to review
    ''' again. No clears the workspaceEditorTab flag and returns, while Yes reruns EzLawTerm and
    ''' reapplies any search text.
    ''' </summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)
        Try
            If chk = True Then

            ElseIf chk = False Then
                If MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?") = Windows.Forms.DialogResult.No Then
                    CType(ParentForm, frmMain).workspaceEditorTab(LawReviewType.GNS, 0) = False
                    Exit Sub
                Else
                    EzLawTerm()
                End If
                '검토용어 추출후 찾기눌렀을때
                If TxtSearchWord.Text.Trim <> "" Then
                    SearchWord()
                End If
            End If

            ' The shared counter cnt returns to 0 once it equals table3's row count.
            If table3.Rows.Count = cnt Then
                cnt = 0
            End If

            ' Without an explicit row, the focused GridView3 row is used. If there is still none,
            ' the suggestion grid and help text are cleared.
            If Dr Is Nothing Then
                Dim dr2 As DataRow = GridView3.GetFocusedDataRow
                Dr = dr2
            End If


            If Dr Is Nothing Then
                txtHelpText.Text = ""
                GridControl4.DataSource = Nothing
                Exit Sub
            End If

            ' The caret goes to the row's stored nList/nPara/nPos before searching, so findText2
            ' starts from the word's own location.
            CType(ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.content).UtilHwp.SetPos(Dr("nList"), Dr("nPara"), Dr("nPos"))
            CType(ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.content).UtilHwp.MoveCurrentCaret()

            ' After a replacement ("변경완료") the document holds UserSelection, so that word is
            ' searched for instead of the original val2. IIf evaluates both arms, so both columns
            ' must exist on the row.
            Dim findWord As String = IIf(Dr("state") = "변경완료", Dr("UserSelection"), Dr("val2"))
            CType(ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.content).UtilHwp.findText2(findWord, UtilHwpCtrl.SEARCH_DIRECTION.UpperLimit, UtilHwpCtrl.SEARCH_SCOPE.UnderPosition)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Filters newTable by the search text into a copy with the same columns. Method ID 0 matches
    ''' the term (column 1) or the alternatives (column 11), 1 matches the term only, and 2 matches
    ''' the alternatives only. Any other ID finds nothing and shows the no-results message.
    ''' </summary>
    Private Sub SearchWord()
        Try
            ' OldRowCount is compared below with newTable's count to tell whether the grid
            ' currently shows a filtered subset.
            Dim OldTable As DataTable = GridControl3.DataSource
            Dim OldRowCount As Integer = OldTable.Rows.Count

            Dim SearchWord As String = TxtSearchWord.Text.Trim
            Dim SearchMethod As ComboBoxData = CboSearchMethod.SelectedItem
            Dim SearchResultTable As DataTable = newTable.Copy
            SearchResultTable.Clear()


            Select Case SearchWord
                ' With an empty search, nothing is possible before terms are extracted. If the
                ' grid shows fewer rows than newTable, the full table is restored; otherwise the
                ' user is asked for a search word.
                Case ""
                    If newTable.Rows.Count = 0 Then
                        MessageHelper.openMessageBox("검토용어 추출 버튼을 누른 뒤 검색할 수 있습니다.")
                        Return
                    Else
                        If newTable.Rows.Count > OldRowCount Then
                            GridControl3.DataSource = newTable
                        Else
                            MessageHelper.openMessageBox("검색어를 입력하세요")
                            Return
                        End If
                    End If
                Case Else
                    Select Case SearchMethod.ID
                        Case 0
                            For Each SearchDR As DataRow In newTable.Rows
                                Dim nr As DataRow = SearchResultTable.NewRow
                                If SearchDR(1).ToString.Contains(SearchWord) Or SearchDR(11).ToString.Contains(SearchWord) Then
                                    ' Assigning ItemArray copies the values, so SearchResultTable
                                    ' rows are separate from newTable's rows.
                                    nr.ItemArray = SearchDR.ItemArray
                                    SearchResultTable.Rows.Add(nr)
                                End If
                            Next
                        Case 1
                            For Each SearchDR As DataRow In newTable.Rows
                                Dim nr As DataRow = SearchResultTable.NewRow
                                If SearchDR(1).ToString.Contains(SearchWord) Then
                                    nr.ItemArray = SearchDR.ItemArray
                                    SearchResultTable.Rows.Add(nr)
                                End If
                            Next
                        Case 2
                            For Each SearchDR As DataRow In newTable.Rows
                                Dim nr As DataRow = SearchResultTable.NewRow
                                If SearchDR(11).ToString.Contains(SearchWord) Then
                                    nr.ItemArray = SearchDR.ItemArray
                                    SearchResultTable.Rows.Add(nr)
                                End If
                            Next
                    End Select
                    If SearchResultTable.Rows.Count = 0 Then
                        MessageHelper.openMessageBox("검색결과가 없습니다.")
                        Return
                    End If
                    GridControl3.DataSource = SearchResultTable
                    ' The suggestions are rebuilt for whichever row is focused in the new filtered
                    ' source.
                    InsertSelectRow()

            End Select

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Every "확인완료" row is turned into "통과" on each focus change. This is how a row that was only
    ''' viewed moves on from the checked state.
    ''' </summary>
    Private Sub GridView3_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView3.FocusedRowChanged

        Try
            For i As Integer = 0 To GridView3.RowCount - 1
                If GridView3.GetDataRow(i).Item("state") = "확인완료" Then
                    GridView3.GetDataRow(i).Item("state") = "통과"
                End If
            Next

            ' A replaced row ("변경완료") can only be restored, so replace, replace-all and the
            ' suggestion grid are disabled. Any other row gets the reverse. Replace-all simply
            ' mirrors replace here.
            If GridView3.GetRowCellValue(GridView3.FocusedRowHandle, "state") = "변경완료" Then
                LbtnReplaceWord.Enabled = False
                LbtnReplaceWordAll.Enabled = LbtnReplaceWord.Enabled
                GridControl4.Enabled = False
                LbtnRestoreWord.Enabled = True
            Else
                LbtnReplaceWord.Enabled = True
                LbtnReplaceWordAll.Enabled = LbtnReplaceWord.Enabled
                GridControl4.Enabled = True
                LbtnRestoreWord.Enabled = False
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Colours whole rows by state: "확인완료" is bold red, "변경완료" is blue and "통과" is red. Negative
    ''' row handles are skipped before any cell is read.
    ''' </summary>
    Private Sub GridView3_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView3.RowStyle
        Try
            Dim View As GridView = sender
            If e.RowHandle >= 0 Then
                Dim obj As Object = View.GetRowCellValue(e.RowHandle, "state")
                Select Case obj
                    Case "확인완료"
                        e.Appearance.Font = New Font(e.Appearance.DefaultFont, FontStyle.Bold)
                        e.Appearance.ForeColor = Color.Red
                    Case "변경완료"
                        e.Appearance.ForeColor = Color.Blue
                    Case "통과"
                        e.Appearance.ForeColor = Color.Red
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On the focused row only the "state" cell gets the state colour. On every other row each cell
    ''' except GridColumn21 has its font set back to regular.
    ''' </summary>
    Private Sub GridView3_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        Try

            Dim View As GridView = sender
            Dim state As String = View.GetRowCellValue(e.RowHandle, "state")

            If e.RowHandle = GridView3.FocusedRowHandle Then
                If e.Column.FieldName = "state" Then
                    Select Case state
                        Case "확인완료"
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = New Font(e.Appearance.DefaultFont, FontStyle.Bold)
                        Case "변경완료"
                            e.Appearance.ForeColor = Color.Blue
                        Case "통과"
                            e.Appearance.ForeColor = Color.Red
                    End Select
                End If
            Else
                If Not e.Column.Name = "GridColumn21" Then
                    e.Appearance.Font = New Font(e.Appearance.DefaultFont, FontStyle.Regular)

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
