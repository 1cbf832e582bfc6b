' Shows a modal frmMessageBox for a message, optionally with an exception's details, and returns
' the pressed button's result; the dialog type is applied first, so the title passed here replaces
' the caption ChangeDlgType chose.
Partial Public Class MessageHelper

#Region "public"

    Public Shared Function ShowMsgBox(ByVal dialogSize As DialogType, ByVal sTitle As String, ByVal Msg As String, Optional ByVal message As System.Exception = Nothing) As System.Windows.Forms.DialogResult
        Dim process As frmMessageBox

        If message IsNot Nothing Then
            process = New frmMessageBox(Msg, message)
        Else
            process = New frmMessageBox(Msg)
        End If

        process.ChangeDlgType(dialogSize)
        process.Text = sTitle
        Return process.ShowDialog()
    End Function

#End Region

End Class
