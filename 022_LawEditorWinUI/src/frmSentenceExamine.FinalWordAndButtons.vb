' Converts marker-based term patterns into regular expressions and replacement strings, resolves
' bracketed alternative lists in a replacement, and runs the button and grid events of the term
' review form. ConvertRegex builds either a pattern or a ($n) replacement from the same marker
' syntax. CreateFinalWord then rewrites the [..|..] groups in that replacement by checking which
' before-side alternative occurs in the matched text. InsertSelectRow reads the row focused in
' GridView3 and builds the one-row GridControl4 table and the radio editor held in x. GridView4's
' events install x, size the row and feed the chosen value into Replace_Word, which
' LbtnReplaceWord_Click writes into the document. Column 15 of the focused row carries the check
' or replace status shared by these handlers, and table2 supplies the slash-separated option
' lists.
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions

Partial Public Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

#Region "콤보박스 값 설정 "
    ''' <summary>
    ''' Looks up the row of table2 whose key column equals key, splits its second column on "/" and
    ''' returns the option that equals keyVal once the ~, ∨ and △ markers are removed from both. The
    ''' loop does not stop at a match, so among duplicate stripped options the last one wins, and
    ''' with no match the first option is returned. Example: options "~가/∨나" and keyVal "나~" give
    ''' "∨나". key must exist in table2, or BasicRow(0) throws.
    ''' </summary>
    Private Function ComboBasicValue(ByVal key As String, ByVal keyVal As String)

        Dim BasicRow As DataRow() = table2.Select(String.Format("key = '{0}'", key))
        Dim i_Basic As String = BasicRow(0).Item(1).ToString()
        Dim Comboval As String() = i_Basic.Split("/")
        Dim ComboItem As String = ""
        keyVal = Regex.Replace(keyVal, "~|∨|△", "").Trim()

        For i = 0 To Comboval.Length - 1
            Dim s As String = Regex.Replace(Comboval(i), "~|∨|△", "")
            If s = keyVal Then
                ComboItem = Comboval(i)
            End If
        Next

        If ComboItem = "" Then
            ComboItem = Comboval(0)
        End If

        Return ComboItem
    End Function
#End Region

#Region "체크"

    ''' <summary>
    ''' Sets column 13 to True on each row of table whose primary key appears in ParentPart. It then
    ''' returns a new table with the same schema, holding copies of every row whose column 13 is
    ''' True, including rows that were already True before this call. The flags are written into the
    ''' passed table itself, so they persist. Contains and Find need table to have a primary key.
    ''' Example: keys A, B, C with ParentPart {"B", "X"} flag only B, and "X" is skipped.
    ''' </summary>
    Private Function ChkFoundRow(ByVal table As DataTable, ByVal ParentPart As List(Of String)) As DataTable

        Dim row As DataRowCollection
        row = table.Rows

        For i = 0 To ParentPart.Count - 1

            If row.Contains(ParentPart(i)) Then
                Dim fruitRow As DataRow = row.Find(ParentPart(i))
                fruitRow(13) = True
            End If

        Next
        ' This local table2 hides the form's table2 used by ComboBasicValue and
        ' GridView2_CustomRowCellEdit; Copy keeps the columns and constraints, and Clear empties
        ' it before the filtered rows are added.
        Dim table2 As New DataTable
        table2 = table.Copy
        table2.Clear()
        'row 13번째행 truefalse 검증후 테이블 생성
        For Each dr As DataRow In table.Rows
            If dr(13) = True Then
                Dim newRow As DataRow = table2.NewRow()
                ' Setting ItemArray copies the values into the new row, so the result does not
                ' share DataRow objects with table.
                newRow.ItemArray = dr.ItemArray.Clone()
                table2.Rows.Add(newRow)
            End If
        Next


        Return table2
    End Function

#End Region

    ''' <summary>
    ''' Translates a marker string into either a regex pattern (BeforeAfterChk True) or a
    ''' replacement string (False). Element 0 holds the text, and element 1 holds the number of
    ''' groups opened or $n references written. Text from the first ※ onward is dropped. Pattern
    ''' example: "~∨법" gives "(\w+)\s법" with count 1; replacement example: the same input gives
    ''' "($1) 법" with count 1.
    ''' </summary>
    Private Function ConvertRegex(ByVal BeforeWord As String, ByVal BeforeAfterChk As Boolean) As String()

        Dim strResult As String = ""
        Dim resultstr As String() = New String(1) {}
        Dim FoundCnt As Integer = 0
        ' idx numbers the $n references in the order the ~, # and △ markers appear, starting at 1.
        Dim idx As Integer = 1
        Dim OrChk As Boolean = False
        Dim ptWord As String = ""
        Dim BeforeAfter As String = ""

        If BeforeWord.Contains("※") Then
            BeforeWord = BeforeWord.Substring(0, BeforeWord.IndexOf("※")).Trim()
        End If


        For i = 0 To BeforeWord.Length - 1
            If BeforeAfterChk = True Then
                Dim s As String = BeforeWord(i)
                Select Case s
                    ' ∨ stands for exactly one whitespace character, and _ stands for one or more.
                    Case "∨"
                        strResult = String.Format("{0}{1}", strResult, "\s")

                    Case "_"
                        strResult = String.Format("{0}{1}", strResult, "\s{1,}")
                    Case "-"
                        strResult = String.Format("{0}{1}", strResult, s)

                    Case "~" '대체된값 or 조사
                        ' A ~ directly after another ~ captures any run of characters with (.+); a
                        ' leading or lone ~ captures word characters only, so "~~" becomes
                        ' "(\w+)(.+)".
                        If i <> 0 Then '앞에 값이 없는경우 처리
                            Dim PreStr As Char = BeforeWord(i - 1)
                            If PreStr.ToString().Equals("~") Then '앞에거랑 대체될 단어 구분
                                strResult = String.Format("{0}{1}", strResult, "(.+)")
                            Else
                                strResult = String.Format("{0}{1}", strResult, "(\w+)")
                            End If
                        Else
                            strResult = String.Format("{0}{1}", strResult, "(\w+)")
                        End If
                        FoundCnt = FoundCnt + 1
                    ' # captures one digit and △ one or more digits; each counts as a group.
                    Case "#"
                        strResult = String.Format("{0}{1}", strResult, "(\d)")
                        FoundCnt = FoundCnt + 1
                    Case "△"
                        strResult = String.Format("{0}{1}", strResult, "(\d{1,})")
                        FoundCnt = FoundCnt + 1
                    ' [ and ] become a capturing group around the alternatives, and that group
                    ' counts toward FoundCnt; literal parentheses are escaped so they match
                    ' themselves.
                    Case "["
                        strResult = String.Format("{0}{1}", strResult, "(")
                        FoundCnt = FoundCnt + 1


                    Case "]"
                        strResult = String.Format("{0}{1}", strResult, ")")
                    Case "("
                        strResult = String.Format("{0}{1}", strResult, "\(")
                    Case ")"
                        strResult = String.Format("{0}{1}", strResult, "\)")
                    ' Any other character is appended unescaped, so characters such as . or | keep
                    ' their regex meaning.
                    Case Else
                        strResult = String.Format("{0}{1}", strResult, s)

                End Select
            Else
                Dim s As String = BeforeWord(i)
                Select Case s
                    ' In replacement mode ∨ becomes a plain space, and each ~, # or △ becomes a
                    ' ($n) reference to the next group. Brackets, parentheses and angle brackets
                    ' are copied as they are, which leaves [..|..] lists in the result.
                    Case "∨"
                        If Not OrChk Then
                            strResult = String.Format("{0}{1}", strResult, " ")
                        End If
                    Case "~"
                        If Not OrChk Then
                            strResult = String.Format("{0}(${1})", strResult, idx)
                            FoundCnt = FoundCnt + 1
                            idx = idx + 1
                        End If

                    Case "#"
                        strResult = String.Format("{0}(${1})", strResult, idx)
                        FoundCnt = FoundCnt + 1
                        idx = idx + 1
                    Case "△"
                        If Not OrChk Then
                            strResult = String.Format("{0}(${1})", strResult, idx)
                            FoundCnt = FoundCnt + 1
                            idx = idx + 1
                        End If
                    Case "("
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case ")"
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case "["
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case "]"
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case "<"
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case ">"
                        strResult = String.Format("{0}{1}", strResult, s)
                    Case Else
                        If Not OrChk Then
                            strResult = String.Format("{0}{1}", strResult, s)
                        End If
                End Select
            End If
        Next

        ' The count is returned as text in the second element.
        resultstr(0) = strResult
        resultstr(1) = CType(FoundCnt, String)
        Return resultstr

    End Function




    ''' <summary>
    ''' Rewrites the [..|..] alternative lists in FinalAfterWord. For each list it finds which
    ''' alternative of the matching before-side list occurs in matchinWord, then substitutes the
    ''' after-side alternative at the same position. tmpStr is the before pattern, resultStr is the
    ''' replacement holding the lists, and endWord breaks ties. Any exception, such as a missing
    ''' bracket or an after list shorter than the before list, restores FinalAfterWord to its value
    ''' on entry.
    ''' </summary>
    Private Sub CreateFinalWord(ByVal tmpStr As String, ByVal resultStr As String, ByVal matchinWord As String, ByRef FinalAfterWord As String, ByVal WordArrIdx As Integer, ByVal endWord As String)


        Dim originalAfterWord As String = FinalAfterWord
        Try
            Dim ChkEndName As Boolean = False


            Dim AfterArr As String()
            Dim BeforeArr As String()

            Dim befoArr As List(Of String)
            Dim afteArr As List(Of String)


            Dim befoArridx As Integer
            Dim afteArridx As Integer


            '앞단어와 뒷단어 ~#△ 개수 검증
            Dim MatchCnt As Integer
            Dim MatchCnt1 As Integer
            Dim FoundMatch As Integer


            ' Without [ in tmpStr, the before alternatives come from the first ( to the last ),
            ' and the after alternatives from the first [ to the last ] of resultStr. Example:
            ' tmpStr "(가|나)다", resultStr "[A|B]C" and matchinWord "나다" replace "[A|B]" with "B",
            ' because "가" is not contained and "나" sits at index 1.
            If Not tmpStr.Contains("[") Then
                tmpStr = tmpStr.Substring(tmpStr.IndexOf("("), tmpStr.LastIndexOf(")") - tmpStr.IndexOf("(") + 1)
                Dim ncBefoArr As String = tmpStr.Replace("(", "").Replace(")", "")
                BeforeArr = ncBefoArr.Split("|")

                resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                Dim ncAfteArr As String = resultStr.Replace("[", "").Replace("]", "")
                AfterArr = ncAfteArr.Split("|")

                ' Only the first contained alternative is used; if none is contained,
                ' FinalAfterWord stays unchanged.
                For i = 0 To BeforeArr.Length - 1
                    If matchinWord.Contains(BeforeArr(i)) Then
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, AfterArr(i))
                        Exit For
                    End If
                Next
            Else

                ' ∨ and △ become spaces and ~ is removed, so only the literal alternatives remain
                ' for the Contains checks.
                tmpStr = Regex.Replace(tmpStr, "∨|△", " ").Replace("~", "").Trim()
                befoArr = New List(Of String)
                afteArr = New List(Of String)
                befoArridx = 0
                afteArridx = 0


                ' Splitting on [ yields one piece per list, each shaped like "alt|alt]rest"; the
                ' piece before the first [ has no ] and is skipped.
                For i = 0 To tmpStr.Split("[").Length - 1
                    If tmpStr.Split("[")(i) <> "" And tmpStr.Split("[")(i).Contains("]") Then
                        befoArr.Insert(befoArridx, tmpStr.Split("[")(i))
                        befoArridx = befoArridx + 1
                    End If
                Next

                ' Pieces starting with $ are skipped on the after side.
                For i = 0 To resultStr.Split("[").Length - 1
                    If Not resultStr.Split("[")(i).StartsWith("$") And resultStr.Split("[")(i).Contains("]") Then
                        afteArr.Insert(afteArridx, resultStr.Split("[")(i))
                        afteArridx = afteArridx + 1
                    End If
                Next

                MatchCnt = 0
                MatchCnt1 = 0
                FoundMatch = 0

                For i = 0 To befoArr.Count - 1
                    If befoArr(i).Contains("]") Then MatchCnt = MatchCnt + 1
                Next
                For i = 0 To afteArr.Count - 1
                    If afteArr(i).Contains("]") Then MatchCnt1 = MatchCnt1 + 1
                Next


                ' When the before side has more lists, the leading extra ones are dropped so the
                ' two sides pair up from the end; three before lists and two after lists drop the
                ' first before list. When the after side has more, FoundMatch is negative and
                ' nothing is removed.
                If MatchCnt <> MatchCnt1 Then
                    FoundMatch = MatchCnt - MatchCnt1
                    For i = 0 To FoundMatch - 1
                        'before list 가 길다.
                        befoArr.RemoveAt(0)

                    Next
                End If

                ' Each list is rebuilt with its [ and cut at its last ], then paired by index with
                ' the after list; afteArr(i) past the end throws and is caught.
                For i = 0 To befoArr.Count - 1
                    If befoArr(i).Contains("]") Then
                        tmpStr = "[" + befoArr(i)
                        tmpStr = tmpStr.Substring(tmpStr.IndexOf("["), tmpStr.LastIndexOf("]") - tmpStr.IndexOf("[") + 1)
                        Dim ncBefoArr As String = tmpStr.Replace("[", "").Replace("]", "")
                        BeforeArr = ncBefoArr.Split("|")

                        If afteArr(i).Contains("]") Then
                            resultStr = "[" + afteArr(i)
                        End If

                        resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                        Dim ncAfteArr As String = resultStr.Replace("[", "").Replace("]", "")
                        AfterArr = ncAfteArr.Split("|")

                        Dim FinalWord As String = ""
                        ' Every contained alternative overwrites FinalWord, so the last one wins
                        ' unless an earlier one ends with endWord, which stops the search.
                        ' Example: before "법률|법" with matchinWord "법률" picks index 0 when endWord
                        ' is "률", but picks index 1 when endWord is "x".
                        For s = 0 To BeforeArr.Length - 1
                            If matchinWord.Contains(BeforeArr(s).TrimEnd()) Then
                                If BeforeArr(s).EndsWith(endWord) Then
                                    FinalWord = AfterArr(s)
                                    ChkEndName = True
                                    Exit For
                                Else
                                    FinalWord = AfterArr(s)
                                    ChkEndName = True
                                End If
                            End If
                        Next

                        ' If no alternative of this list occurs, FinalWord is empty and the list
                        ' is removed from FinalAfterWord.
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, FinalWord)
                    End If
                Next

                ' When no alternative matched in any list, whatever resultStr now holds is
                ' replaced by the ($n) reference for WordArrIdx.
                If Not ChkEndName Then
                    FinalAfterWord = FinalAfterWord.Replace(resultStr, "($" & WordArrIdx & ")")
                End If

            End If

        Catch ex As Exception
            FinalAfterWord = originalAfterWord
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form; it is bound to LbtnClose whatever the method name says.
    ''' </summary>
    Private Sub LawBtn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnClose.Click
        Me.Close()

    End Sub

#Region "그리드 바인딩 체크"
    ''' <summary>
    ''' Returns DialogResult.No after showing a prompt when newTable has no rows, and OK otherwise;
    ''' with no As clause, the declared return type is Object.
    ''' </summary>
    Private Function chkTableCount() 'table count검증
        Dim GridWordResult As New DialogResult
        If newTable.Rows.Count = 0 Then
            MessageHelper.openMessageBox("검토진행을 먼저 클릭해주시기 바랍니다.")
            GridWordResult = DialogResult.No
        Else
            GridWordResult = DialogResult.OK
        End If
        Return GridWordResult
    End Function

#End Region

#Region "검토진행"
    ''' <summary>
    ''' Handles both LbtnStart and LawBtn1; LbtnStart stays disabled while EzLawTerm runs, and the
    ''' Finally block re-enables it even if EzLawTerm throws.
    ''' </summary>
    Private Sub LbtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnStart.Click, LawBtn1.Click
        Try
            LbtnStart.Enabled = False
            EzLawTerm()
        Finally
            LbtnStart.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' For GridColumn6, the row's key is looked up in table2; a single option keeps the default
    ''' button mode, while several options show the editor button always. The setting is written to
    ''' the whole column, not only to this cell.
    ''' </summary>
    Private Sub GridView2_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles GridView2.CustomRowCellEdit
        Dim columnName As String = e.Column.Name

        Select Case columnName
            Case "GridColumn6"
                Dim drBasic As DataRowView = GridView2.GetRow(e.RowHandle)
                Dim Basicrow As DataRow() = table2.Select(String.Format("key = '{0}'", drBasic.Item("key")))
                Dim i_Basic As String = Basicrow(0).Item(1).ToString()
                Dim Comboval As String() = i_Basic.Split("/")
                If Comboval.Length = 1 Then
                    e.Column.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.Default
                Else
                    e.Column.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
                End If
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Builds the one-row context grid for the focused term and the radio items for its
    ''' alternatives. Any exception clears GridControl4 and turns off the replace button.
    ''' </summary>
    Private Sub InsertSelectRow()
        Try

            ' The radio items are rebuilt from scratch in a new x on each call;
            ' GridView4_CustomRowCellEdit later installs x as the cell editor.
            RepositoryItemRadioGroup1.Items.Clear()
            x = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup

            Dim dr As DataRow = GridView3.GetFocusedDataRow()


            Dim table As DataTable
            Dim changedWord As String()
            ' table has newTable's columns but no rows, and it receives the single context row.
            table = newTable.Copy()
            table.Clear()

            ' Viewing a row marks it 확인완료 unless it was already replaced (변경완료).
            If dr.Item(15) <> "변경완료" Then
                dr.Item(15) = "확인완료"
            End If


            ' Column 11 holds the alternatives separated by /; more than one piece takes the
            ' multi-choice branch.
            If dr.Item(11).ToString().Split("/").Length > 1 Then
                'radio 버튼 배열 추가
                Dim val As String
                Dim val2 As String
                changedWord = dr.Item(11).ToString().Split("/")

                Dim newDr As DataRow = table.NewRow()
                ' The match is the escaped term from column 1 together with up to one or two
                ' neighbouring words, taken from the text in column 6.
                val = System.Text.RegularExpressions.Regex.Match(dr.Item(6), "((\S+(\s{1,})?)?|(\S+\s\S+)?)(" & Regex.Escape(dr.Item(1).ToString()) & ")(\S+\s\S+|\s\S+)?").Value
                newDr(1) = val
                ' Replacing the term with / splits the context into z(0), the text before the
                ' term, and z(1), the text after it. A failed match leaves z with one element, so
                ' z(1) throws into the catch.
                val2 = val.Replace(dr.Item(1).ToString.Trim(), "/")
                Dim z As String() = val2.Split("/")
                newDr(10) = dr.Item(10)

                table.Rows.Add(newDr)

                Dim radioBtnval As String
                ' Empty pieces, such as those from a trailing /, are skipped. Each item's value is
                ' the bare alternative, and its description is the context with the term swapped:
                ' z = {"이 ", " 이후"} and "효력일" give "이 효력일 이후".
                For i = 0 To changedWord.Length - 1
                    If changedWord(i) = "" Then
                        Continue For
                    Else
                        Dim changeString As String = changedWord(i).Trim()
                        radioBtnval = String.Format("{0}{1}{2}", z(0), changeString, z(1))
                        x.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(changedWord(i).Trim(), radioBtnval))
                    End If

                Next


            Else

                ' The single-alternative branch extracts the context the same way, and the whole
                ' of column 11 becomes the one radio item, which GridView4_CustomRowCellEdit then
                ' applies automatically.
                Dim newDr As DataRow = table.NewRow()
                Dim B_value As String = dr.Item(1)
                ' The term is escaped so it matches literally in the context regex.
                B_value = Regex.Escape(B_value)
                Dim val As String = System.Text.RegularExpressions.Regex.Match((dr.Item(6)), "((\S+(\s{1,})?)?|(\S+\s\S+)?)" & B_value & "(\s\S+|\S+)?").Value
                Dim val2 As String = val.Replace(dr.Item(1).trim(), "/")
                Dim z As String() = val2.Split("/")

                newDr(1) = val
                newDr(10) = dr.Item(10)


                Dim newchange As String = dr.Item(11).ToString()


                Dim radioBtnval As String = String.Format("{0}{1}{2}", z(0), newchange, z(1))
                x.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(dr.Item(11), radioBtnval))

                table.Rows.Add(newDr)
            End If

            GridControl4.DataSource = table

        Catch ex As Exception
            GridControl4.DataSource = Nothing
            Me.LbtnReplaceWord.Enabled = False
            Me.LbtnReplaceWord.BackColor = Color.Gray
        End Try


    End Sub


    ''' <summary>
    ''' For GridColumn17, the form's RepositoryItemRadioGroup1 is replaced by x. Because
    ''' SelectedIndexChanged is bound with Handles, assigning that WithEvents field moves the
    ''' handler onto x. A lone item is written into refinetext and enables the replace button, since
    ''' no selection change will occur to do so.
    ''' </summary>
    Private Sub GridView4_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles GridView4.CustomRowCellEdit

        Dim tempGridView As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim columnName As String = e.Column.Name
        Select Case columnName
            Case "GridColumn17"
                Me.RepositoryItemRadioGroup1 = Me.x
                Me.RepositoryItemRadioGroup1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                Me.RepositoryItemRadioGroup1.LookAndFeel.UseDefaultLookAndFeel = False
                Me.RepositoryItemRadioGroup1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                e.RepositoryItem = Me.RepositoryItemRadioGroup1

                If RepositoryItemRadioGroup1.Items.Count = 1 Then
                    tempGridView.SetRowCellValue(tempGridView.FocusedRowHandle, "refinetext", RepositoryItemRadioGroup1.Items(0).Value)
                    Me.LbtnReplaceWord.Enabled = True
                    Me.LbtnReplaceWord.BackColor = Color.Transparent
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Rows grow 23 pixels per radio item of x, which InsertSelectRow must have created; zero items
    ''' give a height of 0.
    ''' </summary>
    Private Sub GridView4_CalcRowHeight(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView4.CalcRowHeight

        e.RowHeight = x.Items.Count * 23
    End Sub

    ''' <summary>
    ''' Once the focused row is 변경완료, the button stays off; otherwise the selected item's value, the
    ''' bare alternative, becomes Replace_Word for LbtnReplaceWord_Click.
    ''' </summary>
    Private Sub RepositoryItemRadioGroup1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemRadioGroup1.SelectedIndexChanged
        Dim tempItem As DevExpress.XtraEditors.RadioGroup = CType(sender, DevExpress.XtraEditors.RadioGroup)
        Dim dr As DataRow = GridView3.GetFocusedDataRow()
        If dr.Item(15) = "변경완료" Then
            Me.LbtnReplaceWord.Enabled = False
            Me.LbtnReplaceWord.BackColor = Color.Gray
        Else

            Me.LbtnReplaceWord.Enabled = True
            Me.LbtnReplaceWord.BackColor = Color.Transparent
            Replace_Word = CType(tempItem.EditValue, String)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the val2 text of the focused row with Replace_Word in the selected editor control.
    ''' It then calls Cancel on that control and marks the row 변경완료, which disables the button for
    ''' it.
    ''' </summary>
    Private Sub LbtnReplaceWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnReplaceWord.Click

        Dim dr As DataRow = GridView3.GetFocusedDataRow()

        ' Replace_Word keeps its value between rows; the first radio item is used only while
        ' Replace_Word is still Nothing.
        If Replace_Word Is Nothing Then
            Replace_Word = RepositoryItemRadioGroup1.Items(0).Value
        End If


        Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.ByUnit).UtilHwp.ReplaceString(dr.Item("val2").ToString.Trim(), Replace_Word.Trim())
        Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.ByUnit).UtilHwp.Cancel()

        dr.Item(15) = "변경완료"

        Me.LbtnReplaceWord.Enabled = False
        Me.LbtnReplaceWord.BackColor = Color.Gray

    End Sub

#End Region

#Region "법률용어 검토 txt 결과완료후 변경대상 나누기 연계"
    ''' <summary>
    ''' Bound to LawBtn2; SearchWord runs only when GridControl3 has a DataTable as its source, and
    ''' otherwise the user is told to extract terms first.
    ''' </summary>
    Private Sub LbtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn2.Click

        Dim table As DataTable = CType(GridControl3.DataSource, DataTable)

        If table Is Nothing Then
            MessageHelper.openMessageBox("추출된 검토용어가 없습니다" & vbNewLine & "검토용어 추출 버튼을 누르세요")
        Else
            SearchWord()
        End If


    End Sub

#End Region




End Class
