' Wraps a main button and an exit button in one control, re-raising each button's click as a
' control event and exposing the exit button's visibility as a property.
Imports System.Windows.Forms

Public Class HeaderBtn

    Public Event BtnClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ExitClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property btnExitVisible As Boolean
        Get
            Return btnExit.Visible
        End Get
        Set(value As Boolean)
            btnExit.Visible = value
        End Set
    End Property

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' Must follow InitializeComponent, which creates btnExit; the exit button starts visible.
        btnExitVisible = True

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub

    Private Sub btnMain_Click(sender As System.Object, e As System.EventArgs) Handles btnMain.Click
        ' Passes Me as sender, so handlers receive this control, not the inner button.
        RaiseEvent BtnClick(Me, e)
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        RaiseEvent ExitClick(Me, e)
    End Sub
End Class
