''' <summary>
''' MenuGroupControl
''' </summary>
Public Class MenuGroupControl
    Inherits DevExpress.XtraEditors.GroupControl

#Region "Menu Enum"
    ''' <summary>
    ''' Values 0 to 2 are set explicitly, and the constructor assigns ComMon as the default.
    ''' </summary>
    Public Enum MenuGroupType
        ''' <summary>
        ''' 법령
        ''' </summary>
        Law = 0
        ''' <summary>
        ''' 법령(PG)
        ''' </summary>
        LawPG = 1
        ''' <summary>
        ''' 공통
        ''' </summary>
        ComMon = 2
    End Enum

    Public Property GroupType() As MenuGroupType
    Public Property IsFix() As Boolean
    Public Property BaseOrder() As Integer
    ''' <summary>
    ''' When False, the control will not stay visible (see OnVisibleChanged).
    ''' </summary>
    Public Property UseGrd As Boolean = True
#End Region

    Public Sub New()
        GroupType = MenuGroupType.ComMon
        IsFix = False
        BaseOrder = 0
    End Sub

    ''' <summary>
    ''' With UseGrd False, showing the control sets Visible back to False and skips the base
    ''' handler, so VisibleChanged subscribers are not notified.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        If UseGrd Then
            MyBase.OnVisibleChanged(e)
        Else
            Me.Visible = False
        End If
    End Sub
End Class
