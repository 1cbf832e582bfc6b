' Swaps a UserEzLawTerm into a panel according to the radio selection and fits the form's height
' to it. The selection handler only rebuilds the panel, while the button rebuilds it and then
' calls EzLawTerm on the new control. HwpData is copied into the control when it is created, so it
' must be set first.
Option Explicit On

Public Class UserSentenceExamine

    Public Property HwpData As String
    Private Sub UserSentenceExamine_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        RdoLwMethodSelect.SelectedIndex = 0

    End Sub

    Private Sub RdoLwMethodSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RdoLwMethodSelect.SelectedIndexChanged
        Dim intHeight As Integer

        ' Counting down keeps indexes valid, since disposing a control removes it from its
        ' parent's collection.
        For i As Integer = PnSelectContent.Controls.Count - 1 To 0 Step -1
            PnSelectContent.Controls(i).Dispose()
        Next
        PnSelectContent.Controls.Clear()
        Dim result As String = RdoLwMethodSelect.EditValue

        Select Case result

            Case 0
                Dim obj As New UserEzLawTerm
                ' The height is read before docking, while it is still the control's own size and
                ' not the panel's.
                intHeight = obj.Size.Height
                obj.Dock = DockStyle.Fill
                obj.HwpData = Me.HwpData
                PnSelectContent.Controls.Add(obj)
            Case 1


            Case 2


        End Select


        ' For example, a 300-high control plus a 30-high radio group makes the form 330 high.
        Me.Size = New Size(Me.Width, intHeight + Me.RdoLwMethodSelect.Height)

    End Sub

    Private Sub LawBtn1_Click(sender As Object, e As EventArgs) Handles LawBtn1.Click
        Dim intHeight As Integer

        For i As Integer = PnSelectContent.Controls.Count - 1 To 0 Step -1
            PnSelectContent.Controls(i).Dispose()
        Next
        PnSelectContent.Controls.Clear()
        Dim result As String = RdoLwMethodSelect.EditValue

        Select Case result

            Case 0
                Dim obj As New UserEzLawTerm
                intHeight = obj.Size.Height
                obj.Dock = DockStyle.Fill
                obj.HwpData = Me.HwpData
                PnSelectContent.Controls.Add(obj)

                ' The call runs only once the control is in the panel and holds HwpData.
                obj.EzLawTerm()

            Case 1


            Case 2


        End Select


        Me.Size = New Size(Me.Width, intHeight + Me.RdoLwMethodSelect.Height)


    End Sub
End Class
