' Runs the event side of a word-review panel, where a grid of extracted words (GridView3) drives a
' second grid (GridView4) that offers replacement candidates as a radio group, and a button writes
' the chosen candidate into the sentence document. Focusing a row by click, search, next or
' previous calls InsertSelectRow, which rebuilds the shared choiceRadioGroup and the one-row table
' bound to GridControl4. GridView4's CustomRowCellEdit then installs that radio group as the cell
' editor, and the picked value waits in Replace_Word until LbtnReplaceWord_Click applies it. The
' status strings "확인완료" and "변경완료" drive both the replace button state and the red or blue styling
' of GridView3. newTable holds the full extracted list, and searches bind filtered copies of it.
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Partial Public Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Builds the choices for the word focused in GridView3: column 11 holds one candidate or
    ''' several separated by "/", and each becomes a radio item showing a context snippet from
    ''' column 6 with the candidate put in place of the word.
    ''' </summary>
    Private Sub InsertSelectRow()
        Try
            RepositoryItemRadioGroup1.Items.Clear()

            ' A fresh repository item each time keeps the previous row's candidates from carrying
            ' over; CustomRowCellEdit later assigns it to RepositoryItemRadioGroup1.
            choiceRadioGroup = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup

            Dim row As DataRow = GridView3.GetFocusedDataRow()
            ' Copy keeps newTable's columns and Clear drops its rows, leaving an empty table with
            ' the same schema.
            Dim newTable1 As DataTable = newTable.Copy()
            newTable1.Clear()
            ' Viewing a row marks it checked, but a row already replaced keeps "변경완료".
            If row.Item(15) <> "변경완료" Then
                row.Item(15) = "확인완료"
            End If

            Dim targetWords() As String
            Dim newRow As DataRow
            Dim sentencestart() As String
            Dim choiceText As String
            Dim s As String

            ' A length above 1 means column 11 contains at least one "/", e.g. "A/B" gives two
            ' candidates; a trailing "/" yields an empty entry that the loop skips.
            If row.Item(11).ToString().Split("/").Length > 1 Then

                targetWords = row.Item(11).ToString().Split("/")
                newRow = newTable1.NewRow()

                Dim wd As String = Regex.Escape(row.Item(1).ToString())
                ' Finds the regex-escaped word from column 1 inside column 6 together with up to a
                ' word or two of context on each side; Match returns only the first occurrence,
                ' and Value is empty when nothing matches.
                s = System.Text.RegularExpressions.Regex.Match(row.Item(6), "((\S+(\s{1,})?)?|(\S+\s\S+)?)" & wd & "(\S+\s\S+|\s\S+)?").Value
                newRow.Item(1) = s

                ' Replacing the word with "/" and splitting leaves the text before and after it,
                ' e.g. "the old term here" with word "old term" gives "the " and " here". If the
                ' snippet is empty, Split returns one element, sentencestart(1) throws and the
                ' Catch runs.
                sentencestart = s.Replace(row.Item(1).ToString().Trim(), "/").Split("/")

                newRow.Item(10) = row.Item(10)
                newTable1.Rows.Add(newRow)

                For i = 0 To targetWords.Length - 1
                    If targetWords(i) = "" Then
                        Continue For
                    End If
                    Dim tmpword As String = targetWords(i).Trim()

                    ' The item shows the full snippet but its value is the bare trimmed candidate,
                    ' which is what later becomes Replace_Word.
                    choiceText = String.Format("{0}{1}{2}", sentencestart(0), tmpword, sentencestart(1))
                    choiceRadioGroup.Items.Add(New RadioGroupItem(targetWords(i).Trim(), choiceText))
                Next
            Else
                ' Single-candidate case: the same snippet is built, and the whole of column 11 is
                ' the only item's value.
                Dim row1 As DataRow = newTable1.NewRow()
                Dim tmp As String = row.Item(1)
                tmp = Regex.Escape(tmp)
                s = System.Text.RegularExpressions.Regex.Match(row.Item(6), "((\S+(\s{1,})?)?|(\S+\s\S+)?)" & tmp & "(\s\S+|\S+)?").Value

                sentencestart = s.Replace(row.Item(1).Trim(), "/").Split("/")

                row1.Item(1) = s
                row1.Item(10) = row.Item(10)

                Dim tmp1 As String = row.Item(11).ToString()

                choiceText = String.Format("{0}{1}{2}", sentencestart(0), tmp1, sentencestart(1))
                choiceRadioGroup.Items.Add(New RadioGroupItem(row.Item(11), choiceText))
                newTable1.Rows.Add(row1)
            End If

            GridControl4.DataSource = newTable1

        Catch ex As Exception
            ' Any failure here, such as no focused row (row is Nothing) or no match, empties the
            ' choice grid and disables the replace button.
            GridControl4.DataSource = Nothing
            Me.LbtnReplaceWord.Enabled = False
            Me.LbtnReplaceWord.BackColor = Color.Gray
        End Try
    End Sub

    ''' <summary>
    ''' RepositoryItemRadioGroup1 is declared WithEvents (it has a Handles clause), so assigning
    ''' choiceRadioGroup to it moves the SelectedIndexChanged handler onto the new item.
    ''' </summary>
    Private Sub GridView4_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles GridView4.CustomRowCellEdit
        Dim view As GridView = CType(sender, GridView)
        Select Case e.Column.Name
            Case "GridColumn17"
                Me.RepositoryItemRadioGroup1 = choiceRadioGroup
                Me.RepositoryItemRadioGroup1.LookAndFeel.Style = LookAndFeelStyle.Flat
                Me.RepositoryItemRadioGroup1.LookAndFeel.UseDefaultLookAndFeel = False
                Me.RepositoryItemRadioGroup1.BorderStyle = BorderStyles.NoBorder
                e.RepositoryItem = RepositoryItemRadioGroup1

                ' With a single candidate, it is written to "refinetext" and the replace button is
                ' enabled without the user picking anything, unless the row is already replaced.
                If RepositoryItemRadioGroup1.Items.Count = 1 Then
                    view.SetRowCellValue(view.FocusedRowHandle, "refinetext", RepositoryItemRadioGroup1.Items.Item(0).Value)
                    Dim focusedRow As DataRow = GridView3.GetFocusedDataRow()
                    If focusedRow IsNot Nothing AndAlso focusedRow.Item(15).ToString() <> "변경완료" Then
                        Me.LbtnReplaceWord.Enabled = True
                        Me.LbtnReplaceWord.BackColor = Color.Transparent
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Height grows with the candidate count, 21 pixels per option: three candidates give 63, and
    ''' none gives 0.
    ''' </summary>
    Private Sub GridView4_CalcRowHeight(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView4.CalcRowHeight
        e.RowHeight = choiceRadioGroup.Items.Count * 21
    End Sub

    ''' <summary>
    ''' The sender is the in-place RadioGroup editor, so EditValue is the value of the picked item,
    ''' the bare candidate.
    ''' </summary>
    Private Sub RepositoryItemRadioGroup1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemRadioGroup1.SelectedIndexChanged

        Dim view As RadioGroup = CType(sender, RadioGroup)

        Dim row As DataRow = GridView3.GetFocusedDataRow()

        If row.Item(15) = "변경완료" Then
            Me.LbtnReplaceWord.Enabled = False
            Me.LbtnReplaceWord.BackColor = Color.Gray
        Else
            Me.LbtnReplaceWord.Enabled = True
            Me.LbtnReplaceWord.BackColor = Color.Transparent


            ' Replace_Word is shared with LbtnReplaceWord_Click and is only set while the row is
            ' not yet replaced.
            Replace_Word = view.EditValue

        End If
    End Sub

    ''' <summary>
    ''' Replaces the "val2" text with Replace_Word in the sentence document of the selected Hwp
    ''' control, calls Cancel on it, then marks the row "변경완료" and disables the button.
    ''' </summary>
    Private Sub LbtnReplaceWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbtnReplaceWord.Click

        Dim row As DataRow = GridView3.GetFocusedDataRow()

        ' With one candidate the user may never pick anything, so SelectedIndexChanged never sets
        ' Replace_Word; the value is taken from the only item instead.
        If RepositoryItemRadioGroup1.Items.Count = 1 Then
            Replace_Word = RepositoryItemRadioGroup1.Items.Item(0).Value
        End If

        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Sentence).UtilHwp.ReplaceString(row.Item("val2").ToString().Trim(), Replace_Word.Trim())

        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Sentence).UtilHwp.Cancel()

        row.Item(15) = "변경완료"

        Me.LbtnReplaceWord.Enabled = False
        Me.LbtnReplaceWord.BackColor = Color.Gray

    End Sub

    ''' <summary>
    ''' Refuses to search until the word grid has been filled.
    ''' </summary>
    Private Sub LbtnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LawBtn6.Click
        Dim dt As DataTable = GridControl3.DataSource

        If dt Is Nothing Then
            MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbNewLine & "검토용어 추출 버튼을 누르세요")
            Return
        End If
        SearchWord()
    End Sub

    ''' <summary>
    ''' Filters newTable into an empty copy with an ordinal substring test: method ID 0 matches
    ''' column 1 or 11, ID 1 only column 1, ID 2 only column 11. These IDs are the list positions
    ''' that ComBoDataSet assigns. Any exception is swallowed.
    ''' </summary>
    Private Sub SearchWord()
        Try
            Dim sourcedt As DataTable = GridControl3.DataSource
            Dim rowCount As Integer = sourcedt.Rows.Count

            Dim searchText As String = TxtSearchWord.Text.Trim()

            Dim selectMethod As ComboBoxData = CboSearchMethod.SelectedItem

            Dim resultdt As DataTable = newTable.Copy()
            resultdt.Clear()

            ' Empty search text restores the full list only when the grid shows fewer rows than
            ' newTable, that is, a filtered result; otherwise the user is prompted.
            If searchText = "" Then


                If newTable.Rows.Count = 0 Then
                    MessageHelper.openMessageBox("검토용어 추출 버튼을 누른 뒤 검색할 수 있습니다.")
                    Return
                ElseIf newTable.Rows.Count > rowCount Then
                    GridControl3.DataSource = newTable
                Else
                    MessageHelper.openMessageBox("검색어를 입력하세요")
                    Return
                End If
            Else
                Select Case selectMethod.ID
                    Case 0
                        For Each row As DataRow In newTable.Rows
                            Dim inrow As DataRow = resultdt.NewRow()
                            If row.Item(1).ToString().Contains(searchText) Or row.Item(11).ToString().Contains(searchText) Then
                                ' The values are copied into a new row of resultdt because a
                                ' DataRow that belongs to newTable cannot be added to another
                                ' table.
                                inrow.ItemArray = row.ItemArray
                                resultdt.Rows.Add(inrow)
                            End If
                        Next
                    Case 1
                        For Each row As DataRow In newTable.Rows
                            Dim inrow As DataRow = resultdt.NewRow()
                            If row.Item(1).ToString().Contains(searchText) Then
                                inrow.ItemArray = row.ItemArray
                                resultdt.Rows.Add(inrow)
                            End If
                        Next
                    Case 2
                        For Each row As DataRow In newTable.Rows
                            Dim inrow As DataRow = resultdt.NewRow()
                            If row.Item(11).ToString().Contains(searchText) Then
                                inrow.ItemArray = row.ItemArray
                                resultdt.Rows.Add(inrow)
                            End If
                        Next
                End Select
                GridControl3.DataSource = resultdt

                ' Rebuilds the choices for whichever row is focused in the new result.
                Call InsertSelectRow()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GridControl3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridControl3.MouseClick
        ' A click picks a word: its choices are listed and it is found in the document.
        Call InsertSelectRow()
        FindText(True)
    End Sub

    Private Sub LbtnNextWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbtnNextWord.Click
        Dim dt As DataTable = GridControl3.DataSource

        Try
            Dim FocuseIndex As Integer = GridView3.FocusedRowHandle

            FocuseIndex = FocuseIndex + 1

            ' Steps to the next row in display order.
            GridView3.FocusedRowHandle = FocuseIndex

            Call InsertSelectRow()

            ' An index equal to the row count means the step went past the last row, and FindText
            ' then gets False.
            If dt.Rows.Count = FocuseIndex Then
                FindText(False, Nothing)
            Else
                Dim rows As DataRow = dt.Rows(FocuseIndex)

                FindText(True, Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' At the first row, focus stays and that row is listed again; otherwise focus moves up one
    ''' row. Both paths pass the focused row to FindText. Returns early with no data or no focused
    ''' row (negative handle).
    ''' </summary>
    Private Sub LbtnPreWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LawBtn1.Click
        Dim FocuseIndex As Integer = GridView3.FocusedRowHandle
        Dim dt As DataTable = GridControl3.DataSource
        If dt Is Nothing OrElse FocuseIndex < 0 Then
            Return
        End If

        choiceRadioGroup = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
        If FocuseIndex = 0 Then
            Call InsertSelectRow()
            Dim rows As DataRow = GridView3.GetFocusedDataRow()
            FindText(True, rows)
        Else
            GridView3.FocusedRowHandle = FocuseIndex - 1
            Call InsertSelectRow()
            Dim rows As DataRow = GridView3.GetFocusedDataRow()
            FindText(True, rows)
        End If

    End Sub
    Private Sub GridView3_CalcRowHeight(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView3.CalcRowHeight
        Dim view As GridView = CType(sender, GridView)
        Dim mHeight As Integer = 20
        e.RowHeight = mHeight
    End Sub


    ''' <summary>
    ''' Fills three combos from "/"-separated lists, giving each item its position as ID: list 0
    ''' goes to CboSearchMethod, list 1 to CboAppTarget and list 2 to CboAppMethod. CboAppMethod
    ''' starts on its second item, the others on their first.
    ''' </summary>
    Friend Shared Sub ComBoDataSet(ByVal CboSearchMethod As ComboBoxEdit, ByVal CboAppTarget As ComboBoxEdit, ByVal CboAppMethod As ComboBoxEdit)

        CboAppTarget.Properties.Items.Clear()
        CboAppMethod.Properties.Items.Clear()
        CboSearchMethod.Properties.Items.Clear()

        Dim apptarget As New List(Of String)
        apptarget.Add("전체/대상용어/순화용어")
        apptarget.Add("전체/신설·개정조문")
        apptarget.Add("전체/3글자 이상(어절앞)/3글자 이상/2글자(어절앞)/2글자")

        For colidx = 0 To apptarget.Count - 1
            Dim CboData As New List(Of ComboBoxData)
            Dim arry As String() = apptarget(colidx).Split("/")
            For i = 0 To arry.Length - 1
                CboData.Add(New ComboBoxData(i, arry(i), Nothing))
            Next
            Select Case colidx
                Case 0
                    CboSearchMethod.Properties.Items.AddRange(CboData)
                    CboSearchMethod.SelectedIndex = 0
                Case 1
                    CboAppTarget.Properties.Items.AddRange(CboData)
                    CboAppTarget.SelectedIndex = 0
                Case 2
                    CboAppMethod.Properties.Items.AddRange(CboData)
                    CboAppMethod.SelectedIndex = 1
            End Select

        Next
    End Sub

    ''' <summary>
    ''' Enter pressed on the control itself runs the same search as Enter in TxtSearchWord.
    ''' </summary>
    Private Sub frmSentenceExamine_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            LbtnSearch_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub TxtSearchWord_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtSearchWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            LbtnSearch_Click(sender, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Colours whole rows by their "state" value: "확인완료" is red and bold, "변경완료" is blue, and any
    ''' other value keeps the default look.
    ''' </summary>
    Private Sub GridView3_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView3.RowStyle
        Try
            Dim View As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            If e.RowHandle >= 0 Then
                Dim state As Object = View.GetRowCellValue(e.RowHandle, "state")
                Select Case state
                    Case "확인완료"
                        e.Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Bold)
                        e.Appearance.ForeColor = Color.Red
                    Case "변경완료"
                        e.Appearance.ForeColor = Color.Blue
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On the focused row only the "state" cell gets the status colour; on other rows every cell
    ''' except "GridColumn21" gets a regular font, and GridColumn21 keeps the look RowStyle gave it.
    ''' </summary>
    Private Sub GridView3_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        Try
            Dim view As GridView = CType(sender, GridView)


            If (e.RowHandle = GridView3.FocusedRowHandle) Then
                If e.Column.FieldName = "state" Then
                    Dim state As String = view.GetRowCellValue(e.RowHandle, "state")
                    Select Case state
                        Case "확인완료"
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Bold)
                        Case "변경완료"
                            e.Appearance.ForeColor = Color.Blue

                    End Select
                End If
            Else
                If Not e.Column.Name = "GridColumn21" Then
                    '포커스된 아닌행의 검토용어의 폰트 스타일 변경
                    e.Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Regular)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
