' Modal dialog that labels its input with the law unit matching the caller-set LawPartType and
' closes with OK or Cancel. The caller must set LawPartType before showing the form, then read
' DialogResult afterwards.
Imports LawEditor.FrameWork.Com
Public Class frmRevisionCreate
    ''' <summary>
    ''' Read only in the Load handler, so changing it after the form is shown does not update the
    ''' label.
    ''' </summary>
    Public Property LawPartType() As LawPartType

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub frmRevisionCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case LawPartType
            Case LawEditor.FrameWork.Com.LawPartType.ARTICLE
                lblTree.Text = "조"
            Case LawEditor.FrameWork.Com.LawPartType.PARA
                lblTree.Text = "항"
            Case LawEditor.FrameWork.Com.LawPartType.SUB_NO
                lblTree.Text = "호"
            Case LawEditor.FrameWork.Com.LawPartType.ITEM
                lblTree.Text = "목"
            Case LawEditor.FrameWork.Com.LawPartType.SUBSUB_NO
                lblTree.Text = "세호"
            Case LawEditor.FrameWork.Com.LawPartType.SUBSUB_ITEM
                lblTree.Text = "세목"
            Case LawEditor.FrameWork.Com.LawPartType.SUBSUBSUB_NO
                lblTree.Text = "세세호"
            Case LawEditor.FrameWork.Com.LawPartType.SUBSUBSUB_ITEM
                lblTree.Text = "세세목"
            ' Any type not listed above falls back to the same label as ARTICLE.
            Case Else
                lblTree.Text = "조"
        End Select

    End Sub

    Private Sub txtTo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTo.KeyUp
        ' Pressing Enter in txtTo confirms the dialog exactly as clicking OK does.
        If e.KeyCode = Keys.Enter Then
            btnOk_Click(sender, e)
        End If
    End Sub

End Class
