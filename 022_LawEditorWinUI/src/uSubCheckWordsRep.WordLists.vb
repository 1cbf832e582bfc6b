' Drives the term-review panel. One grid (gv_findWordList) lists each term found in the law text.
' A second grid (gv_choiceWordList) shows the candidate replacements for the focused term, and
' buttons replace or restore that term in the HWP editor. Selecting a row by click, arrow keys,
' Next or Search calls setChoiceWord. It switches the left editor tab, builds an RTF context
' snippet per candidate into InsertSelectTable and sets Replace_Word. swapWord positions the caret
' through FindText, edits the document, then writes the row's state (column 15) and UserSelection,
' which in turn drive button enablement and the grid colouring.
Imports LawEditor.FrameWork
Imports System.Windows.Forms
Imports System
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraGrid.Views
Imports System.ComponentModel

Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Both fonts are created once and shared by the RowStyle and RowCellStyle handlers, so each
    ''' paint event assigns an existing Font instead of allocating one.
    ''' </summary>
    Private ReadOnly stateBoldFont As New Font(DevExpress.Utils.AppearanceObject.DefaultFont, Drawing.FontStyle.Bold)
    Private ReadOnly stateRegularFont As New Font(DevExpress.Utils.AppearanceObject.DefaultFont, Drawing.FontStyle.Regular)

    ''' <summary>
    ''' Rebuilds the choice grid for the focused term row. Columns used: 1 is the term, 6 the source
    ''' sentence, 7 the law key, 10 the location label, 11 the candidates and 15 the state. Any
    ''' exception, for example a snippet that lacks the term, ends in the Catch that empties the
    ''' choice grid.
    ''' </summary>
    Private Sub setChoiceWord()
        Try
            ' Replace-all starts disabled and is re-enabled only at the end, when the term occurs
            ' in more than one row of the grid and the state allows it.
            btnReplaceWordAll.Enabled = False
            strNowSeq = gv_findWordList.GetFocusedDataSourceRowIndex
            Dim nowRow As DataRow = gv_findWordList.GetFocusedDataRow

            Dim newRow As DataRow
            Dim sPlitText(2) As String
            Dim strText As String

            ' Copy then Clear yields an empty table with newTable's schema, so choice rows carry
            ' the same column indexes (10, 16, 17, 18) as the term rows.
            InsertSelectTable = newTable.Copy
            InsertSelectTable.Clear()

            ' The prefix of the column 10 label (two spaces, then 별표, 서식 or 부칙) picks the left
            ' tab; any other label goes to the Law view. The tab is switched only when it is not
            ' already showing.
            If nowRow(10).ToString.StartsWith("  별표") Then
                If Not DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AttachedTable Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AttachedTable)
                End If
                ' Attached-table data is reloaded only when the row's law key differs from the
                ' loaded one. The key is then stored, so the next row of the same law skips the
                ' load.
                If DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow <> nowRow(7) Then
                    DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(LawViewType.AttachedTable, CStr(nowRow(7)))
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = CStr(nowRow(7))
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                End If
            ElseIf nowRow(10).ToString.StartsWith("  서식") Then
                If Not DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.Form Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.Form)
                End If
                If DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow <> nowRow(7) Then
                    DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(LawViewType.Form, CStr(nowRow(7)))
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = CStr(nowRow(7))
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                End If
            ElseIf nowRow(10).ToString.StartsWith("  부칙") Then
                If Not DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.Addenda Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.Addenda)
                End If
            Else
                If Not DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.Law Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.Law)
                End If
            End If

            ' Rows already 변경완료 or 통과 keep their state; any other state becomes 확인완료 on selection.
            If nowRow(15) <> "변경완료" And nowRow(15) <> "통과" Then
                nowRow(15) = "확인완료"
            End If

            strText = ""
            ' Column 11 holds the candidates separated by "/". For example, "A/B/" splits into
            ' "A", "B" and "", and empty entries are skipped in the loop below.
            Dim SepText() As String = nowRow(11).ToString.Split("/"c)

            newRow = InsertSelectTable.NewRow()
            Dim matchText As String = ""
            ' The term is escaped because it is pasted into a regex, where "(", "." and the like
            ' would be read as pattern syntax.
            matchText = System.Text.RegularExpressions.Regex.Escape(nowRow(1).ToString)

            ' Takes up to three words before the term and up to three tokens after it. Match.Value
            ' is empty when the term is absent.
            strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,3}|(\S+\s\S+){0,3})" & matchText & "(\S+\s\S+|\s\S+|.){0,3}").Value
            ' Sentences shorter than 40 characters are shown whole. A first snippet under 20
            ' characters is widened to four words per side. One over 40 is narrowed: two before
            ' and three after when the term starts past character 20, else three before and two
            ' after, then 2/2, then 1/1. For a 45-character snippet with the term at index 25, 2/3
            ' is tried first. No check follows the 1/1 step.
            If nowRow(6).ToString.Length < 40 Then
                strText = nowRow(6).ToString
            ElseIf strText.Length < 20 Then
                strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,4}|(\S+\s\S+){0,4})" & matchText & "(\S+\s\S+|\s\S+|.){0,4}").Value
            ElseIf strText.Length > 40 Then
                If strText.IndexOf(nowRow(1).ToString) > 20 Then
                    strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,2}|(\S+\s\S+){0,2})" & matchText & "(\S+\s\S+|\s\S+|.){0,3}").Value
                Else
                    strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,3}|(\S+\s\S+){0,3})" & matchText & "(\S+\s\S+|\s\S+|.){0,2}").Value
                End If

                If strText.Length > 40 Then
                    strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,2}|(\S+\s\S+){0,2})" & matchText & "(\S+\s\S+|\s\S+|.){0,2}").Value
                End If
                If strText.Length > 40 Then
                    strText = System.Text.RegularExpressions.Regex.Match(CStr(nowRow(6)), "((\S+(\s{1,})?){0,1}|(\S+\s\S+){0,1})" & matchText & "(\S+\s\S+|\s\S+|.){0,1}").Value
                End If
            End If

            Dim SEpchk1 As String
            Dim SEpchk2 As String

            ' A "~" marks a side where the snippet was cut. A snippet that starts the trimmed
            ' sentence gets no leading "~".
            If nowRow(6).ToString.Trim.StartsWith(strText.Trim) Then
                SEpchk1 = ""
            Else
                SEpchk1 = "~"
            End If
            If nowRow(6).ToString.Trim.EndsWith(strText.Trim) Then
                SEpchk2 = ""
            Else
                SEpchk2 = "~"
            End If
            newRow(1) = strText
            Dim Spltstr As String
            ' Only the first occurrence is replaced by "|o|", and the term is escaped so it
            ' matches literally. Splitting on "|" then gives [before, "o", after]. If the snippet
            ' lacks the term, the split has one element and reading sPlitText(2) throws.
            Spltstr = New System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(nowRow(1).ToString.Trim)).Replace(strText, "|o|", 1)

            sPlitText = Spltstr.Split("|"c)

            ' For attached tables and forms, the context is cut at the line break nearest the term
            ' and the "~" mark is dropped on that side. For example, a before-part "Title" &
            ' vbCrLf & "foo " becomes "foo ".
            If nowRow(10).ToString.StartsWith("  별표") Or nowRow(10).ToString.StartsWith("  서식") Then
                If sPlitText(0).EndsWith(vbCrLf) Then
                    SEpchk1 = ""
                    sPlitText(0) = ""
                ElseIf sPlitText(0).LastIndexOf(vbCrLf) > 0 Then
                    SEpchk1 = ""
                    sPlitText(0) = sPlitText(0).Substring(sPlitText(0).LastIndexOf(vbCrLf) + vbCrLf.Length)
                ElseIf sPlitText(0).Trim = "" Then
                    SEpchk1 = ""
                    sPlitText(0) = ""
                End If
                If sPlitText(2).StartsWith(vbCrLf) Then
                    SEpchk2 = ""
                    sPlitText(2) = ""
                ElseIf sPlitText(2).IndexOf(vbCrLf) > 0 Then
                    SEpchk2 = ""
                    sPlitText(2) = sPlitText(2).Substring(0, sPlitText(2).IndexOf(vbCrLf))
                ElseIf sPlitText(2).Trim = "" Then
                    SEpchk2 = ""
                    sPlitText(2) = ""
                End If
            End If

            newRow(10) = nowRow(10)
            Dim replacedIndex As Integer = -1
            ' Column 16 RTF: context before in font f20 at \fs25, the term bold in colour 2 (blue
            ' in the colour table), and context after in plain f20. The same markup is rebuilt for
            ' each candidate, with only the bold word changed.
            newRow(16) = "{\rtf1{\fonttbl{\f0\fbidi \froman\fcharset0\fprq2{\*\panose 02020603050405020304}Times New Roman;}" _
                   & "{\f20\fbidi \fmodern\fcharset129\fprq2{\*\panose 020b0600000101010101}\'b1\'bc\'b8\'b2{\*\falt Gulim};}}" _
                   & "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;}" _
            & "{\rtlch\fcs1 \fs25 \loch\f20 " & SEpchk1 & LTrim(sPlitText(0)) _
            & "}{\rtlch\fcs1 \af31507\afs24 \fs24\cf2\kerning0 " _
            & "\loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20\b " _
            & nowRow(1) _
            & "}{\rtlch\fcs1 \af31507\afs24 \fs24\kerning0 " _
            & "\loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20 " _
            & sPlitText(2) & SEpchk2 & "}}"

            ' The first choice row shows the original term itself, in columns 16 and 17.
            newRow(17) = nowRow(1)
            ' Rows.Add(ItemArray) adds a new row holding a copy of the values, so newRow is never
            ' attached and can serve as the template for every candidate.
            InsertSelectTable.Rows.Add(newRow.ItemArray)

            ' Adds one row per non-empty candidate. The before and after context and the "~" marks
            ' are shared with the first row.
            For i As Integer = 0 To SepText.Length - 1
                If SepText(i) = "" Then
                    Continue For
                End If

                If (i = replacedIndex) Then Continue For
                ' A candidate equal to the term after trimming is skipped, because the first row
                ' already shows it.
                If SepText(i).Trim = nowRow(1) Then
                    Continue For
                End If


                newRow(16) = "{\rtf1{\fonttbl{\f0\fbidi \froman\fcharset0\fprq2{\*\panose 02020603050405020304}Times New Roman;}" _
                   & "{\f20\fbidi \fmodern\fcharset129\fprq2{\*\panose 020b0600000101010101}\'b1\'bc\'b8\'b2{\*\falt Gulim};}}" _
                   & "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;}" _
                & "{\rtlch\fcs1 \fs25 \loch\f20 " & SEpchk1 & LTrim(sPlitText(0)) _
                & "}{\rtlch\fcs1 \af31507\afs24 \fs24\cf2\kerning0 " _
                & "\loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20\b " _
                & SepText(i).Trim _
                & "}{\rtlch\fcs1 \af31507\afs24 \fs24\kerning0 " _
                & "\loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 \loch\af20\hich\af20\dbch\f20 " _
                & sPlitText(2) & SEpchk2 & "}}"

                newRow(17) = SepText(i).Trim

                InsertSelectTable.Rows.Add(newRow.ItemArray)

            Next

            ' Column 18 is the check mark. The first row, the original term, starts checked, and
            ' RowClick moves the mark.
            InsertSelectTable.Rows(0).Item(18) = True
            gc_choiceWordList.DataSource = InsertSelectTable
            ' Replace_Word is set here from the first selected choice row, so Replace works even
            ' if the user never touches the choice grid.
            Replace_Word = CStr(gv_choiceWordList.GetRowCellValue(gv_choiceWordList.GetSelectedRows(0), "col_sub_repWord"))
            gv_choiceWordList.Focus()
            txtHelpText.Text = CStr(nowRow(16))

            Dim cnt As Integer = 0
            ' Counts rows of the current, possibly filtered, grid with the same match word.
            ' Replace-all needs more than one such row and a state of 확인완료 or 통과.
            For i = 0 To gv_findWordList.RowCount - 1
                If nowRow(1) = gv_findWordList.GetRowCellValue(i, "col_matchWord") Then
                    cnt = cnt + 1
                End If
            Next

            If cnt > 1 And (nowRow(15) = "확인완료" Or nowRow(15) = "통과") Then
                btnReplaceWordAll.Enabled = True
            End If


        Catch ex As Exception
            ' The choice grid is emptied so it shows no candidates from the previous term.
            gc_choiceWordList.DataSource = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Moves the editor to a term row's occurrence and selects it. When chk is False, the user is
    ''' first asked whether to review again: No clears the review flag and exits, Yes re-extracts
    ''' terms and reapplies any search text. Dr defaults to the focused row; with no row, the help
    ''' text and choices are cleared. Exceptions are swallowed.
    ''' </summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)
        Try

            If chk = False Then
                Dim result As Boolean = MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?", MessageHelper.DialogType.Message) = Windows.Forms.DialogResult.No
                If result Then
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab(LawReviewType.KnowLawReview, 0) = False
                    Exit Sub
                End If
                checkTargetWord()
                If Not TxtSearchWord.Text.Trim = "" Then
                    SearchWord()
                End If

            End If


            If table3.Rows.Count = cnt Then
                cnt = 0
            End If

            If Dr Is Nothing Then
                Dr = gv_findWordList.GetFocusedDataRow
            End If

            If Dr Is Nothing Then
                txtHelpText.Text = ""
                gc_choiceWordList.DataSource = Nothing
                Exit Sub
            End If

            ' The caret is placed at the row's stored list, paragraph and position before
            ' searching downward, so findText2 finds this occurrence rather than an earlier one
            ' with the same text.
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.BasicLawClass).UtilHwp.SetPos(CInt(Dr("nList")), CInt(Dr("nPara")), CInt(Dr("nPos")))
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.BasicLawClass).UtilHwp.MoveCurrentCaret()


            ' After a change the document holds UserSelection, not val2, so a 변경완료 row searches
            ' for the user's word.
            Dim findWhat As String = CStr(IIf(Dr(15) = "변경완료", Dr("UserSelection"), Dr("val2")))
            Dim searchDirection As UtilHwpCtrl.SEARCH_DIRECTION = UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN
            Dim searchScope As UtilHwpCtrl.SEARCH_SCOPE = UtilHwpCtrl.SEARCH_SCOPE.SEARCH_COUR
            Dim replaceText As String = ""
            DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.BasicLawClass).UtilHwp.findText2(findWhat, searchDirection, searchScope, replaceText)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Filters newTable, the full term list, into a fresh table by search method ID. ID 0 matches
    ''' column 1 or column 11, ID 1 matches column 1 only, and ID 2 matches column 11 only, each by
    ''' plain Contains. With no match, a message is shown and the grid is left as it was.
    ''' </summary>
    Private Sub SearchWord()
        Try
            Dim table As DataTable = CType(gc_findWordList.DataSource, DataTable)

            Dim nTotRow As Integer = table.Rows.Count
            Dim strFind As String

            strFind = TxtSearchWord.Text.Trim
            Dim searchMethod As ComboBoxData = DirectCast(CboSearchMethod.SelectedItem, ComboBoxData)

            ' The filter builds an empty copy of newTable's schema, as setChoiceWord does, and
            ' fills it with matching rows.
            Dim nowTable As DataTable = newTable.Copy()
            nowTable.Clear()
            Dim newRow As DataRow
            If strFind = "" Then
                ' Empty search text: with nothing extracted a message is shown. When the full list
                ' has more rows than the grid, a filter is active and the full list is restored
                ' without rebuilding the choices. Otherwise the user is asked for a word.
                If newTable.Rows.Count = 0 Then
                    MessageHelper.openMessageBox("검토용어 추출 버튼을 누른 뒤 검색할 수 있습니다.")
                    Exit Sub
                ElseIf newTable.Rows.Count > nTotRow Then
                    gc_findWordList.DataSource = newTable
                Else
                    MessageHelper.openMessageBox("검색어를 입력하세요")
                    Exit Sub
                End If

            Else

                Select Case searchMethod.ID
                    '검색어
                    Case 0 '포함
                        For Each row As DataRow In newTable.Rows
                            newRow = nowTable.NewRow()
                            If (row.Item(1).ToString.Contains(strFind) Or row.Item(11).ToString.Contains(strFind)) Then
                                ' Values are copied into new rows, so state changes made while
                                ' filtered stay in the filtered rows and are not written back to
                                ' newTable.
                                newRow.ItemArray = row.ItemArray
                                nowTable.Rows.Add(newRow)
                            End If
                        Next
                    Case 1 '전단어
                        For Each row As DataRow In newTable.Rows
                            newRow = nowTable.NewRow()

                            If (row.Item(1).ToString.Contains(strFind)) Then
                                newRow.ItemArray = row.ItemArray
                                nowTable.Rows.Add(newRow)
                            End If
                        Next
                    Case 2 '변경단어
                        For Each row As DataRow In newTable.Rows
                            newRow = nowTable.NewRow()
                            If (row.Item(11).ToString.Contains(strFind)) Then
                                newRow.ItemArray = row.ItemArray
                                nowTable.Rows.Add(newRow)
                            End If
                        Next
                End Select

                If nowTable.Rows.Count = 0 Then
                    MessageHelper.openMessageBox("검색결과가 없습니다.")
                    Exit Sub
                End If

                gc_findWordList.DataSource = nowTable
                ' After filtering, the choices are rebuilt for whichever row the grid now focuses.
                setChoiceWord()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every 확인완료 row becomes 통과, so a row viewed earlier shows as passed. The buttons then follow
    ''' the focused row: a 변경완료 row allows only Restore, and any other row allows Replace and the
    ''' choice grid. setChoiceWord, when it runs, sets Replace-all again from the occurrence count.
    ''' </summary>
    Private Sub gv_findWordList_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gv_findWordList.FocusedRowChanged
        Try
            For i As Integer = 0 To gv_findWordList.RowCount - 1
                If gv_findWordList.GetDataRow(i).Item("col_state") = "확인완료" Then
                    gv_findWordList.GetDataRow(i).Item("col_state") = "통과"
                End If
            Next
            If gv_findWordList.GetRowCellValue(gv_findWordList.FocusedRowHandle, "col_state") = "변경완료" Then
                btnReplaceWord.Enabled = False
                btnReplaceWordAll.Enabled = btnReplaceWord.Enabled
                gc_choiceWordList.Enabled = False
                btnRestoreWord.Enabled = True
            Else
                btnReplaceWord.Enabled = True
                btnReplaceWordAll.Enabled = btnReplaceWord.Enabled
                gc_choiceWordList.Enabled = True
                btnRestoreWord.Enabled = False
            End If


        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheck.Click
        ' 검토: rebuilds the term list for the chosen target.
        checkTargetWord()
    End Sub

    ''' <summary>
    ''' Searching requires an extracted list bound to the term grid.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        If gc_findWordList.DataSource Is Nothing Then
            MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbCrLf & "검토용어 추출 버튼을 누르세요")
        Else
            SearchWord()
        End If
    End Sub

    Private Sub TxtSearchWord_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtSearchWord.KeyUp
        If e.KeyCode = Keys.Enter Then btnSearch_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Moves focus one row down and rebuilds the choices for the new row.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        If gv_findWordList.GetFocusedDataSourceRowIndex() < gv_findWordList.RowCount Then
            gv_findWordList.FocusedRowHandle = gv_findWordList.FocusedRowHandle + 1
            setChoiceWord()
            SelectChangeWords()
        End If
    End Sub

    Private Sub gc_findWordList_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles gc_findWordList.KeyUp
        ' KeyUp comes after the grid moved its focus, so the choices follow the new row.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Then
            setChoiceWord()
            SelectChangeWords()
        End If
    End Sub

    ''' <summary>
    ''' A click rebuilds the choices even when it lands on the row that already has focus.
    ''' </summary>
    Private Sub gc_findWordList_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gc_findWordList.MouseClick
        setChoiceWord()
        SelectChangeWords()
    End Sub

    ''' <summary>
    ''' Every choice row gets a fixed 19-pixel height, whatever its RTF content.
    ''' </summary>
    Private Sub gv_choiceWordList_CalcRowHeight(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles gv_choiceWordList.CalcRowHeight
        e.RowHeight = 19
    End Sub

    Private Sub gv_choiceWordList_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gv_choiceWordList.FocusedRowChanged
        ' With one choice the replace handlers keep the word setChoiceWord read.
        If gv_choiceWordList.RowCount > 1 Then
            Replace_Word = CStr(gv_choiceWordList.GetRowCellValue(gv_choiceWordList.GetSelectedRows(0), "col_sub_repWord"))
        End If
    End Sub

    ''' <summary>
    ''' Row handle k is used as the index into InsertSelectTable, which holds only while the choice
    ''' grid is neither sorted nor filtered.
    ''' </summary>
    Private Sub gv_choiceWordList_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gv_choiceWordList.RowClick
        ' Column 18 is the check mark; only the clicked choice keeps it.
        For k As Integer = 0 To gv_choiceWordList.RowCount - 1
            InsertSelectTable.Rows(k).Item(18) = (gv_choiceWordList.FocusedRowHandle = k)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the row's occurrence with the chosen word, marks the row 변경완료 and colours the new
    ''' word (changed True), or puts the original word back and marks it 확인완료 (changed False).
    ''' </summary>
    Private Sub swapWord(ByVal dr As DataRow, ByVal changed As Boolean)
        ' The first FindText selects the occurrence so ReplaceOneString acts on it, and Cancel
        ' then clears the selection. The state and UserSelection must be updated before the second
        ' FindText, because it searches for the new text: UserSelection once 변경완료, or val2 after a
        ' restore. That search selects the word so setFontColor recolours only it.
        FindText(True, dr)
        Dim hwp As UtilHwpCtrl = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.BasicLawClass).UtilHwp
        If changed Then
            hwp.ReplaceOneString(dr("val2").ToString.Trim(), Replace_Word.Trim)
        Else
            ' Restore swaps the user's word back to the trimmed original val2.
            hwp.ReplaceOneString(dr("UserSelection").ToString, dr("val2").ToString.Trim)
        End If
        hwp.Cancel()
        dr(15) = If(changed, "변경완료", "확인완료")
        dr("UserSelection") = If(changed, Replace_Word, "")
        btnReplaceWord.Enabled = Not changed
        btnReplaceWordAll.Enabled = Not changed
        gc_choiceWordList.Enabled = Not changed
        btnRestoreWord.Enabled = changed
        FindText(True, dr)
        hwp.setFontColor(If(changed, ConsoleColor.Blue, ConsoleColor.Black), , False)
    End Sub

    Private Sub btnReplaceWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplaceWord.Click
        Try
            swapWord(gv_findWordList.GetFocusedDataRow(), True)
        Catch ex As Exception
            MessageHelper.openMessageBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the focused row first, then every other grid row with the same column 1 term whose
    ''' state is not 변경완료. Rows are compared by reference, so the focused row is not swapped twice.
    ''' Each swap uses that row's own stored position. The final FindText reselects the focused
    ''' row's occurrence.
    ''' </summary>
    Private Sub btnReplaceWordAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplaceWordAll.Click
        Try
            Dim dr As DataRow = gv_findWordList.GetFocusedDataRow()
            swapWord(dr, True)
            ' The other rows of the same term that are not yet changed get the same word.
            For i As Integer = 0 To gv_findWordList.RowCount - 1
                Dim other As DataRow = gv_findWordList.GetDataRow(i)
                If other IsNot dr AndAlso other(1).ToString = dr(1).ToString AndAlso other(15).ToString <> "변경완료" Then
                    swapWord(other, True)
                End If
            Next
            FindText(True, dr)
        Catch ex As Exception
            MessageHelper.openMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub btnRestoreWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestoreWord.Click
        swapWord(gv_findWordList.GetFocusedDataRow(), False)
    End Sub

    ''' <summary>
    ''' Colours whole rows by state: 확인완료 bold red, 변경완료 blue, 통과 red. A negative RowHandle is not a
    ''' data row and is skipped.
    ''' </summary>
    Private Sub gv_findWordList_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_findWordList.RowStyle
        Try
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            If e.RowHandle >= 0 Then
                Dim category As Object = gv.GetRowCellValue(e.RowHandle, "col_state")

                Select Case category
                    Case "확인완료"
                        e.Appearance.Font = stateBoldFont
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
    ''' On the focused row, only the state cell is coloured, and it is bold for 확인완료. On other rows,
    ''' every cell except the column named col_state is reset to the regular font, so the bold from
    ''' RowStyle survives only in the state column.
    ''' </summary>
    Private Sub gv_findWordList_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gv_findWordList.RowCellStyle
        Try

            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim category As String = CStr(gv.GetRowCellValue(e.RowHandle, "col_state"))
            If e.RowHandle = gv_findWordList.FocusedRowHandle Then

                Select Case category
                    Case "확인완료"
                        If e.Column.FieldName = "col_state" Then
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = stateBoldFont
                        End If

                    Case "변경완료"
                        If e.Column.FieldName = "col_state" Then
                            e.Appearance.ForeColor = Color.Blue
                        End If
                    Case "통과"
                        If e.Column.FieldName = "col_state" Then
                            e.Appearance.ForeColor = Color.Red
                        End If
                End Select
            Else
                If Not (e.Column.Name = "col_state") Then
                    e.Appearance.Font = stateRegularFont
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub
End Class
