''' <summary>
''' 사이즈 고정(SdiBase)
''' </summary>
Public Class FixedPanel
    Inherits System.Windows.Forms.Panel
#Region "Constuctor"
    Public Sub New()
        Me.Dock = DockStyle.Fill
    End Sub
#End Region

    ''' <summary>
    ''' Puts Dock back to Fill on any change and skips the base call, so DockChanged handlers are
    ''' not raised.
    ''' </summary>
    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
        Me.Dock = DockStyle.Fill
    End Sub
End Class
