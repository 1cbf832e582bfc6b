' The window starts empty, and setData loads HWP data into its editor and keeps the file name to
' offer on save; the second constructor does both in one step. Saving asks for a path and writes
' the editor's document as HWP or HWPX.
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Shows a search result as an HWP document, with saving it to a file.
''' </summary>
Public Class frmHwpViewPop
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>The search panel that opened the window, so that it closes only its own.</summary>
    Public Property parentUID As String = ""

    Private ReadOnly hwpView As New LEHwpEdit()
    Private defaultFileName As String = ""

    Public Sub New()
        Me.Name = "frmHwpViewPop"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(800, 700)
        hwpView.Dock = DockStyle.Fill
        Me.Controls.Add(hwpView)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "저장")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, Sub(s, e) SaveDocument()
    End Sub

    Public Sub New(ByVal title As String, ByVal hwpData As String, ByVal fileName As String)
        Me.New()
        setData(title, hwpData, fileName)
    End Sub

    Public Sub setData(ByVal title As String, ByVal hwpData As String, ByVal fileName As String)
        Me.Text = title
        defaultFileName = fileName
        hwpView.SetData(hwpData)
        hwpView.UtilHwp.MoveFileTop()
    End Sub

    Private Sub SaveDocument()
        Using dialog As New SaveFileDialog()
            dialog.FileName = defaultFileName
            dialog.Filter = "한글 문서 (*.hwp)|*.hwp|한글 문서 (*.hwpx)|*.hwpx"
            ' The preselected filter follows the default name's extension, case-insensitively:
            ' "a.HWPX" selects the second filter, any other name the first.
            dialog.FilterIndex = If(defaultFileName.ToLower.EndsWith(".hwpx"), 2, 1)
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            ' The format follows the filter the user ended on, not the extension typed in the
            ' name.
            hwpView.UtilHwp.SaveAs(dialog.FileName, If(dialog.FilterIndex = 2, "HWPX", "HWP"), "lock:FALSE")
        End Using
    End Sub

End Class
