' Form that hosts the LeHwpEditMain editor with its toolbar shown. Save asks for an Hwp file path
' and saves the document there. Exit closes the form.
Imports LawEditor.FrameWork.Com

Public Class frmHwpTmp

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strFilePath As String = ""

        If UtilUI.SaveFile("Hwp저장", UtilUI.FilterType.Hwp, strFilePath) = DialogResult.OK Then
            Me.LeHwpEditMain.UtilHwp.SaveAs(strFilePath)
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        Me.LeHwpEditMain.UtilHwp.ShowToolBar = True
    End Sub

End Class
