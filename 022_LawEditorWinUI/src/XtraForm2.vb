' A test form whose button handlers try out the framework's message dialogs, date logging, zip and
' unzip helpers and an appSettings read, while its other event handlers are empty. The first
' button's handler logs, shows a yes/no prompt, raises an exception on No that is logged and shown
' as an error, and then shows a second prompt.
Imports System.Windows.Forms
Imports LawEditor.FrameWork.HwpControl
Imports AxHWPCONTROLLib._DHwpCtrlEvents
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraEditors.TextEdit
Imports System.Configuration

Public Class XtraForm2

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click

        Try
            UtilLog.DateLog("aaaa")

            ' Answering Yes leaves the Sub at once, so the second prompt below is reached only
            ' after No or a caught exception.
            If MessageHelper.openMessageYesNo("AAAA AA", CType(5, MessageHelper.DialogType)) = DialogResult.Yes Then
                Exit Sub
            Else
                Throw New Exception("에러입니다....")
            End If
        Catch tex As Threading.ThreadAbortException
        Catch tex As Threading.ThreadInterruptedException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

        If MessageHelper.openMessageYesNo("ㅁㅁㅁㅁㅁ", "AAA", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = DialogResult.Yes Then
            MessageHelper.openMessageBox("AAA")
        End If
    End Sub

    Private Sub XtraForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' The same c:\test.zip path is passed to FileUnZip in the SimpleButton3 handler.
        UtilFile.FileZip("C:\독수리", "c:\test.zip")
       
    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton3.Click
        UtilFile.FileUnZip("C:\개개비", "c:\test.zip")

        Dim reader As AppSettingsReader = New AppSettingsReader

        ' AppSettingsReader.GetValue throws if the key "aaa" is absent from appSettings, and
        ' nothing in this handler catches it.
        MsgBox(reader.GetValue("aaa", GetType(System.String)))
    End Sub

    Private Sub GridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.Click
    End Sub

    Private Sub LeHwpEdit1_HwpOnMouseLButtonDown(ByVal sender As FrameWork.HwpControl.LEHwpEdit, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnMouseLButtonDownEvent) Handles LeHwpEdit1.HwpOnMouseLButtonDown
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub LeHwpEdit1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LeHwpEdit1.KeyPress

    End Sub

    Private Sub RadioGroup1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioGroup1.SelectedIndexChanged
        ' Indices 0 to 2 have empty branches and any other index matches no case, so a selection
        ' change does nothing.
        Select Case RadioGroup1.SelectedIndex
            Case 0

            Case 1

            Case 2

        End Select
    End Sub

    Private Sub SimpleButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
