Imports LawEditor.FrameWork.Com

''' <summary>
''' 용어 신고: registers a word for the term review with its replacement, in the term list
''' (Conf\용어정비2.txt) that the review reads, so that the next review finds it.
''' </summary>
Public Class uSubCheckWords_ReportWord
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly txtWord As New TextBox()
    Private ReadOnly txtReplace As New TextBox()
    Private ReadOnly txtHelpKey As New TextBox()

    Public Sub New()
        SetUpWindow(Me, "uSubCheckWords_ReportWord", "용어 신고", 380, 150, True)
        txtHelpKey.Text = "순화용어"
        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "용어", txtWord)
        AddRow(table, "바꿀 말", txtReplace)
        AddRow(table, "도움말", txtHelpKey)
        Dim buttons() As Button = AddButtonBar(Me, "취소", "신고")
        Me.CancelButton = buttons(0)
        buttons(0).DialogResult = DialogResult.Cancel
        AddHandler buttons(1).Click, AddressOf btnReport_Click
    End Sub

    Private Sub btnReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtWord.Text.Trim = "" OrElse txtReplace.Text.Trim = "" Then
            MessageHelper.openMessageBox("용어와 바꿀 말을 입력하세요.")
            Exit Sub
        End If
        ' The list's form: "■ word ▶ replacements → help key", replacements split by "/".
        Dim line As String = String.Format("{0}■ {1} ▶ {2} → {3}", vbCrLf, txtWord.Text.Trim, txtReplace.Text.Trim, txtHelpKey.Text.Trim)
        Try
            IO.File.AppendAllText(LawEditorProgramInfo.LawFilePathCheckWordNew, line, New System.Text.UTF8Encoding(False))
            LawEditorProgramInfo.wordAnalysisNew &= line
        Catch ex As Exception
            MessageHelper.openMessageBox(ex.Message)
            Exit Sub
        End Try
        txtWord.Text = ""
        txtReplace.Text = ""
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
