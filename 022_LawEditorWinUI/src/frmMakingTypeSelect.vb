' Lets the user pick one of three ways to start a law-editing job and shows the matching editor
' control in PnSelectContent. Each new choice throws away the old control and builds a fresh one.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Public Class frmMakingTypeSelect
    Public Property workspaceDataList As LawViewMainList
    Public Property MainDataWorkType As LawMainDataWorkType
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub
    ''' <summary>
    ''' Read only in the Load handler, so it must be set before the form is shown.
    ''' </summary>
    Public Property IsTestData As Boolean = False
    
    Private Sub RdoLwMethodSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLwMethodSelect.SelectedIndexChanged
        ' AutoSize stays off while the panel is emptied and refilled, then comes back on at the
        ' end, so the form resizes once to fit the new control.
        Me.AutoSize = False
        Me.SuspendLayout()
        ' Children are copied out first because Clear only detaches them; each is then disposed
        ' from the array. An empty panel gives a zero-length array.
        Dim oldControls(Me.PnSelectContent.Controls.Count - 1) As Control
        Me.PnSelectContent.Controls.CopyTo(oldControls, 0)
        Me.PnSelectContent.Controls.Clear()
        For Each oldControl As Control In oldControls
            oldControl.Dispose()
        Next
        Dim selectValue As String = Me.RdoLwMethodSelect.EditValue
        ' EditValue is compared with each work type converted to string; any other value leaves
        ' the panel empty.
        Select Case selectValue
            Case CType(LawMainDataWorkType.KLawWork, String)
                Dim uKlawSearchEdit As New uKlawSearchEdit(Me)
                uKlawSearchEdit.Dock = DockStyle.Fill
                Me.PnSelectContent.Controls.Add(uKlawSearchEdit)
            Case CType(LawMainDataWorkType.PCLoadWork, String)
                Dim uLoadPcEdit As New uLoadPcEdit
                uLoadPcEdit.Dock = DockStyle.Fill
                Me.PnSelectContent.Controls.Add(uLoadPcEdit)
            Case CType(LawMainDataWorkType.NewWork, String)
                Dim uCreateNewEdit As New uCreateNewEdit
                uCreateNewEdit.Dock = DockStyle.Fill
                Me.PnSelectContent.Controls.Add(uCreateNewEdit)
        End Select
        Me.ResumeLayout()
        Me.AutoSize = True
    End Sub

    Private Sub frmLwSelect2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load picks the second item as the starting choice.
        Me.RdoLwMethodSelect.SelectedIndex = 1

        If Me.IsTestData = True Then
            Me.RdoLwMethodSelect.Properties.Items.Item(1).Enabled = False
            Me.RdoLwMethodSelect.Properties.Items.Item(2).Enabled = False
        End If 
    End Sub

End Class
