' Shows the before and after word, abbreviation and target values that a caller puts in the public
' fields before the form loads. On load it copies them into text boxes and hides a side's
' abbreviation box and label when that side's word has no "[*" marker. Selecting text with the
' mouse in a word box looks it up in the shared Abbr table. Escape in either word box closes the
' form.
Imports LawEditor.FrameWork.Com
Public Class uSubCheckDetail
    ''' <summary>
    ''' These must be set before Load, because a Nothing strBefWord or strAfterWord throws at
    ''' IndexOf.
    ''' </summary>
    Public strBefWord As String
    Public strBefAbbr As String
    Public strAfterWord As String
    Public strAfterAbbr As String
    Public strBefTarget As String
    Public strAfterTarget As String

    Private Sub uSubCheckDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtBefWord.Text = strBefWord
        txtBefAbbr.Text = strBefAbbr
        txtAfterWord.Text = strAfterWord
        txtAfterAbbr.Text = strAfterAbbr
        txtBefTarget.Text = strBefTarget
        txtAfterTarget.Text = strAfterTarget

        '축약어가 없을 경우 숨긴다.
        If strBefWord.IndexOf("[*") = -1 Then
            LabelControl1.Visible = False
            txtBefAbbr.Visible = False
        End If
        If strAfterWord.IndexOf("[*") = -1 Then
            txtAfterAbbr.Visible = False
            LabelControl6.Visible = False
        End If

        txtBefWord.Focus()
    End Sub

    ' ESC 클릭시 화면 종료
    Private Sub txtBefWord_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBefWord.KeyUp, txtAfterWord.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ' 단어에 축약어가 포함되어 있는지 체크한다.
    ' 포함되어 있다면 축약어 반환
    ' 포함 안 되어 있다면 빈문자열 반환
    Private Function ChkAbbreviation(ByVal BefText As String) As String

        ' Only a selection that starts with "[*" is looked up; the empty result clears the
        ' abbreviation box.
        If BefText.StartsWith("[*") = False Then
            Return ""
        End If

        '법령 축약어 사전을 확인하여 법령축약어를 표시한다.
        For i As Integer = LBound(LawEditorProgramInfo.Abbr) To UBound(LawEditorProgramInfo.Abbr) - 1 Step 2
            If BefText.IndexOf(LawEditorProgramInfo.Abbr(i)) >= 0 Then
                Dim strTransAbbr As String = LawEditorProgramInfo.Abbr(i + 1)
                ' This drops the stored value's first and last characters, so "(abc)" becomes
                ' "[abc]".
                strTransAbbr = "[" & strTransAbbr.Substring(1, strTransAbbr.Length - 2) & "]"
                Return strTransAbbr
            End If
        Next

        Return ""
    End Function

    Private Sub txtBefWord_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtBefWord.MouseUp
        txtBefAbbr.Text = ChkAbbreviation(txtBefWord.SelectedText)
    End Sub

    Private Sub txtAfterWord_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAfterWord.MouseUp
        txtAfterAbbr.Text = ChkAbbreviation(txtAfterWord.SelectedText)
    End Sub
End Class
