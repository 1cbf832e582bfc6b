Public Class frmBundleRevisionItemAdd

    Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList

    Public Sub New(ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList)
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        LawUtilCom.LawFormInit(Me.Controls)
        LawUtilCom.LawFormInit(Me)
    End Sub

    Private Sub frmBundleRevisionItemAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the dialog 320 pixels right of the window active at load time, with the same top
        ' edge; with no active window the default location is kept.
        Dim activeFrm As System.Windows.Forms.Form = System.Windows.Forms.Form.ActiveForm
        If activeFrm Is Nothing Then Exit Sub
        Me.Location = New Point(activeFrm.Location.X + 320, activeFrm.Location.Y)
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click

        ' Both terms are required; whitespace-only input counts as empty, and the dialog stays
        ' open with nothing added.
        If TxtRevisionBef.Text.Trim = "" Or TxtRevisionAft.Text.Trim = "" Then Exit Sub

        LawEditor.FrameWork.Com.LawEditorProgramInfo.BundleRevChk = False

        Dim frm As frmBundleRevision = System.Windows.Forms.Application.OpenForms("frmBundleRevision")

        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemBundleRevisionTermList(TxtRevisionBef.Text.Trim(), _
                                                                                                    TxtRevisionAft.Text.Trim(), "1", LawEditor.FrameWork.Com.LawRevPartType.TermList)


        ' Closed, not disposed: Mono keeps a modal dialog that is disposed inside ShowDialog as the
        ' modal window, and 일괄자구변경 would take no more clicks.
        Me.Close()

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub


    Private Sub TxtRevisionAft_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRevisionAft.KeyUp
        ' Enter in the after-revision field runs the same check and add as the Add button.
        If e.KeyCode = Keys.Enter Then BtnAdd_Click(sender, New System.EventArgs)
    End Sub
End Class
