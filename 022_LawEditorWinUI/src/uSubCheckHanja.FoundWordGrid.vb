' Lets the user review terms listed in a grid against the document open in the HWP editor. Each
' grid row stores a location (nList, nPara, nPos) and its text in val2 or UserSelection. FindText
' moves the editor caret to a row's location and searches for that text. SearchWord filters
' newTable into a copy that is bound to GridControl3. The grid event handlers change row states
' and colours and switch the replace and restore buttons. SetUnderlineAll underlines every row's
' text in a scratch copy of the document, then writes that copy back.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "|- Field -|"

#End Region


#Region "Method"
    ''' <summary>
    ''' 알법검토 클릭 시 호출 -> 테이블 3 을 찾아서 첫번째 행 선택
    ''' 알법 다시검토 바로가기에서 호출 -> 선택된 행 찾아준다.
    ''' </summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)

        ' With chk True, control goes straight to navigation. With False, the user is asked
        ' whether to review again: No turns off the ALBUP review tab flag and returns, while Yes
        ' reruns EzLawTerm and reapplies any pending search filter before navigating.
        Select Case chk
            Case True
                Exit Select
            Case False '다시
                If MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?", MessageHelper.DialogType.Question) = DialogResult.No Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab(LawReviewType.RevFormatType, LawReviewKindType.SUBANALYZER_ALBUP) = False
                    Exit Sub
                End If
                Call EzLawTerm()
                If TxtSearchWord.Text.Trim <> "" Then Call SearchWord()

        End Select
        If table3.Rows.Count = 0 Then Call MessageHelper.openMessageBox("검토할 내용이 없습니다.") : Exit Sub
        ' Wraps the counter back to 0 once it equals the row count, so a further pass starts from
        ' the first row.
        If table3.Rows.Count = cnt Then cnt = 0
        ' With no row passed in, the grid's focused row is used; if nothing is focused either, the
        ' detail grid is cleared and the method stops.
        If Dr Is Nothing Then
            Dr = GridView3.GetFocusedDataRow
        End If

        If Dr Is Nothing Then
            Call MessageHelper.openMessageBox("검토할 내용이 없습니다.")
            GridControl4.DataSource = Nothing
            Exit Sub
        End If

        ' Places the caret at the row's stored list, paragraph and position, so the search below
        ' starts from that occurrence.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Edit).UtilHwp.SetPos(CInt(Dr("nList")), CInt(Dr("nPara")), _
                                  CInt(Dr("nPos")))

        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Edit).UtilHwp.MoveCurrentCaret()
        ' A row whose column 15 reads "변경완료" is searched by its UserSelection text; any other row
        ' is searched by val2.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Edit).UtilHwp.findText2(CStr(IIf(Dr(15) = "변경완료", Dr("UserSelection"), Dr("val2"))), UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Current, "")


    End Sub

    ''' <summary>
    ''' 용어검색
    ''' </summary>
    Private Sub SearchWord()
        Try
            Dim dt As DataTable = GridControl3.DataSource
            Dim count As Integer = dt.Rows.Count
            Dim strText As String = TxtSearchWord.Text.Trim
            Dim oItem As ComboBoxData = _
                DirectCast(CboSearchMethod.SelectedItem, ComboBoxData)
            ' Copying and then clearing keeps newTable's columns while dropping its rows, so
            ' matches can be added with the same schema.
            Dim ResultTable As DataTable = newTable.Copy

            ResultTable.Clear()

            ' With an empty search box, the full newTable is rebound only if it holds more rows
            ' than the grid shows. For example, 10 rows against a filtered view of 3 restores all
            ' 10, while 10 against 10 asks for a search word.
            If strText = "" Then
                If newTable.Rows.Count = 0 Then '검색용어추출 전 확인 한 경우
                    Call MessageHelper.openMessageBox("검토용어 추출 버튼을 누른 뒤 검색할 수 있습니다.") : Exit Sub
                End If
                If newTable.Rows.Count > count Then
                    GridControl3.DataSource = newTable
                Else
                    Call MessageHelper.openMessageBox("검색어를 입력하세요")
                    Exit Sub
                End If
            Else
                ' ID 0 matches column 1 or column 11, ID 1 matches column 1 only, and ID 2 matches
                ' column 11 only. Contains is case-sensitive, and any other ID leaves the result
                ' empty, which leads to "no results".
                Select Case oItem.ID
                    Case 0
                        For Each dr As DataRow In newTable.Rows
                            Dim rs As DataRow = ResultTable.NewRow

                            If (dr(1).ToString.Contains(strText)) Or dr(11).ToString.Contains(strText) Then '변경전, 변경후 검색
                                ' The values are copied through ItemArray because a row already
                                ' owned by newTable cannot be added to another table.
                                rs.ItemArray = dr.ItemArray
                                ResultTable.Rows.Add(rs)
                            End If
                        Next
                    Case 1
                        For Each dr As DataRow In newTable.Rows
                            Dim rs As DataRow = ResultTable.NewRow

                            If (dr(1).ToString.Contains(strText)) Then '변경전만  검색
                                rs.ItemArray = dr.ItemArray
                                ResultTable.Rows.Add(rs)
                            End If
                        Next
                    Case 2
                        For Each dr As DataRow In newTable.Rows
                            Dim rs As DataRow = ResultTable.NewRow
                            If (dr(11).ToString.Contains(strText)) Then  '변경후만 검색
                                rs.ItemArray = dr.ItemArray
                                ResultTable.Rows.Add(rs)
                            End If
                        Next
                End Select
                If ResultTable.Rows.Count = 0 Then
                    Call MessageHelper.openMessageBox("검색결과가 없습니다.")
                    Exit Sub
                End If

                GridControl3.DataSource = ResultTable
                Call InsertSelectRow()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moving the focus turns every "확인완료" row into "통과". A focused row in "변경완료" can then only be
    ''' restored; any other state can only be replaced.
    ''' </summary>
    Private Sub GridView3_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView3.FocusedRowChanged
        Try
            For i As Integer = 0 To GridView3.RowCount - 1
                If GridView3.GetDataRow(i)("state") = "확인완료" Then GridView3.GetDataRow(i)("state") = "통과"
            Next

            If GridView3.GetRowCellValue(GridView3.FocusedRowHandle, "state") = "변경완료" Then
                LbtnReplaceWord.Enabled = False
                GridControl4.Enabled = False
                LbtnRestoreWord.Enabled = True
            Else
                LbtnReplaceWord.Enabled = True
                GridControl4.Enabled = True
                LbtnRestoreWord.Enabled = False
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The whole row is coloured by its state: bold red for 확인완료, blue for 변경완료, plain red for 통과.
    ''' Other states keep the default look.
    ''' </summary>
    Private Sub GridView3_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView3.RowStyle
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            If e.RowHandle >= 0 Then
                Dim state As Object
                state = view.GetRowCellValue(e.RowHandle, "state")
                Select Case state
                    Case "확인완료"
                        e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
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

    Private Sub GridView3_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

            ' Only the state cell of the focused row is restyled here. In every other row, each
            ' cell except GridColumn21 is reset to a regular font.
            If e.RowHandle = GridView3.FocusedRowHandle Then
                If e.Column.FieldName = "state" Then
                    Dim state As String
                    state = view.GetRowCellValue(e.RowHandle, "state")
                    Select Case state
                        Case "확인완료"
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
                        Case "변경완료"
                            e.Appearance.ForeColor = Color.Blue

                        Case "통과"
                            e.Appearance.ForeColor = Color.Red

                    End Select
                End If
            Else
                If Not e.Column.Name = "GridColumn21" Then e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Regular)
            End If
        Catch ex As Exception
        End Try

    End Sub
#Region "|- 밑줄설정 -|"

    ''' <summary>
    ''' 밑줄설정/해제
    ''' </summary>
    Public Sub SetUnderlineAll(ByVal value As Boolean)
        ' `Or` evaluates both sides, and the method returns if either table is empty.
        If newTable.Rows.Count = 0 Or Me.GridView3.RowCount = 0 Then Exit Sub
        ' bSetUnderline records the last applied setting, so asking for the same setting again
        ' does nothing.
        If bSetUnderline = value Then Exit Sub '같은 상황에서는 무시

        Dim objHwp As New LEHwpEdit
        bSetUnderline = value
        ' The work runs on a copy of the document in a separate editor, and the live control is
        ' written only once at the end, after every row has been processed.
        objHwp.UtilHwp.SetData(HwpCtrl.UtilHwp.GetData(False), False)
        For Each row As DataRow In newTable.Rows
            objHwp.UtilHwp.SetPos(CInt(row("nList")), CInt(row("nPara")), _
                                  CInt(row("nPos")))

            objHwp.UtilHwp.MoveCurrentCaret()
            ' The same text choice as in FindText applies, so rows already changed are found by
            ' their replacement text.
            objHwp.UtilHwp.findText2(CStr(IIf(row(15) = "변경완료", row("UserSelection"), row("val2"))), UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Current, "")

            If value = True Then
                objHwp.UtilHwp.setUnderLineWithColor(True, RGB(255, 0, 0))
            Else
                objHwp.UtilHwp.setUnderLineWithColor(False, ConsoleColor.Black)
            End If

        Next
        ' Writes the underlined copy back to the live control, then disposes of the scratch
        ' editor.
        HwpCtrl.UtilHwp.SetData(objHwp.UtilHwp.GetData(False), False)
        objHwp.Dispose()
    End Sub

#End Region

#Region "metastring |  |"

    ''' <summary>
    ''' Escapes braces, brackets and parentheses that are wrapped in pipes; for example "|(|"
    ''' becomes "|\(|".
    ''' </summary>
    Private Function ChkMetaChars(ByVal strText As String) As String
        Return strText.Replace("|{|", "|\{|").Replace("|}|", "|\}|").Replace("|[|", "|\[|").Replace("|]|", "|\]|").Replace("|(|", "|\(|").Replace("|)|", "|\)|")
    End Function

#End Region

#Region "약어변환"
    Private Function ChkAbbreviation(ByVal BefText As String) As String
        ' Text that does not start with "[*" is returned unchanged.
        If BefText.StartsWith("[*") = False Then
            Return BefText
        Else
            Dim i As Integer
            Dim tmp As String
            ' Abbr is read as a flat list of pairs, with a key at each even offset from LBound and
            ' its value in the next slot. The first key found in the text, in array order, wins.
            For i = LBound(LawEditorProgramInfo.Abbr) To UBound(LawEditorProgramInfo.Abbr) - 1 Step 2
                If BefText.IndexOf(LawEditorProgramInfo.Abbr(i)) >= 0 Then
                    tmp = LawEditorProgramInfo.Abbr(i + 1)
                    ' After escaping, each "^" becomes a space, and the first and last characters
                    ' are swapped for parentheses. For example, "[ab^cd]" becomes "(ab cd)".
                    ' Substring needs the value to be at least two characters long.
                    tmp = ChkMetaChars(tmp).Replace("^", " ")
                    tmp = "(" + tmp.Substring(1, tmp.Length - 2) + ")"
                    Return tmp
                End If
            Next
            ' "-1" means the text starts with "[*" but contains none of the keys.
            Return "-1"
        End If
    End Function
#End Region

#End Region

End Class
