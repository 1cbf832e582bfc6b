Imports DevExpress.XtraBars

Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl은 구성 요소 목록을 대체합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

End Class
