Imports LawEditor.FrameWork.Com

''' <summary>
''' Asks for the number an attached table (별표) or form (서식) moves to.
''' </summary>
Public Class frmAttachedTableListMove
    Inherits DevExpress.XtraEditors.XtraForm

    Public Property lawViewType As LawViewType

    ''' <summary>The number it has now.</summary>
    Public ReadOnly lbl_bylNo As New Label()
    ''' <summary>The kind's name before the new number ("별표", "서식").</summary>
    Public ReadOnly LabelControl4 As New Label()

    ''' <summary>The new number, for the heading of the document.</summary>
    Public MoveAndCreateListVal1 As String = ""
    ''' <summary>The new number, as the list writes it.</summary>
    Public MoveAndCreateListVal2 As String = ""

    Private ReadOnly txtNo As New TextBox()

    Public Sub New()
        SetUpWindow(Me, "frmAttachedTableListMove", "별표 이동", 360, 130, True)
        LabelControl4.Text = "별표"
        LabelControl4.AutoSize = True

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "현재", lbl_bylNo)
        AddRow(table, "이동할 번호", txtNo)
        AddRow(table, "종류", LabelControl4)
        Dim buttons() As Button = AddButtonBar(Me, "취소", "확인")
        Me.CancelButton = buttons(0)
        buttons(0).DialogResult = DialogResult.Cancel
        AddHandler buttons(1).Click, AddressOf btnOk_Click
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtNo.Text.Trim = "" Then
            MessageHelper.openMessageBox("이동할 번호를 입력하세요.")
            Return
        End If
        MoveAndCreateListVal2 = frmAttachedTableListCreate.ItemName(lawViewType, txtNo.Text.Trim)
        MoveAndCreateListVal1 = MoveAndCreateListVal2
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
