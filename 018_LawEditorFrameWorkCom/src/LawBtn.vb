' Button-style control drawn flat in Popup style with no border, stretching a resource image as
' its background. The container overload runs the parameterless constructor first, then registers
' itself with the container when one is given.
Imports System.ComponentModel

Public Class LawBtn

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        MyClass.New()

        If (Not (container) Is Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me.FlatStyle = Windows.Forms.FlatStyle.Popup
        Me.FlatAppearance.BorderSize = 0

        Me.BackgroundImage = My.Resources.버튼1_기본
        Me.BackgroundImageLayout = ImageLayout.Stretch
    End Sub

End Class
