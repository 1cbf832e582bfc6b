' Shows the application version, followed by the last-write date of an update list file beside the
' executable when that file exists, and closes on button click.
Imports System.IO
Imports LawEditor.FrameWork.Com

Public Class frmEditorVersionPop

    Private Sub frmEditorVersionPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ver As String = "Ver." & Application.ProductVersion

        '[ 2011.02.21 프로세스 걸리는 문제로 인해 수정 ]
        Dim str_updateStatus As String = ""

        ' Errors are only logged, so the label is still set below, showing just the version if the
        ' date was not read.
        Try

            '수정내역 파일 정보
            Dim str_updateFileName As String = "UpdatingList.xml"
            Dim str_updateFile As String = Application.StartupPath & "\" & str_updateFileName

            '파일이 있다면
            If File.Exists(str_updateFile) Then
                Dim lastDate As Date = File.GetLastWriteTime(str_updateFile)
                ' Month and day are not zero-padded, and two leading spaces separate the date from
                ' the version.
                Dim str_lastWriteDate As String = "  " & lastDate.Year & ". " & lastDate.Month & ". " & lastDate.Day & "."
                str_updateStatus = str_lastWriteDate
            End If

            ' The title changes only on a runtime whose major version is 4 or higher.
            If System.Environment.Version.Major >= 4 Then
                Me.Text = "법령안편집기 3.1 정보 - for .netframework 4.0"
            End If

        Catch ex As Exception
            Call LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try

        Me.Label2.Text = ver & str_updateStatus

    End Sub

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        Me.Close()
    End Sub
End Class
