' Once loaded, this form opens UpdateListHistory.hwp from the application's startup folder in
' LeHwpEditMain.UtilHwp.
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl

Public Class frmUpdateHistory

    Public Sub New()
        MyBase.New()

        '이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()

        LawUtilCom.LawFormInit(Me.Controls)

        ' Runs the ViewOptionParaMark action before any document is opened.
        LeHwpEditMain.UtilHwp.HwpRun("ViewOptionParaMark")
    End Sub

    Private Sub frmUpdateHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        DataLoad()
    End Sub

    Private Sub DataLoad()

        Dim strFileName As String = String.Format("{0}\{1}", Application.StartupPath, "UpdateListHistory.hwp")
        ' If the file is missing, nothing is opened and no error is raised.
        If System.IO.File.Exists(strFileName) Then
            LeHwpEditMain.UtilHwp.Open(strFileName, OpenModeType.normal, False)
        End If

    End Sub

End Class
