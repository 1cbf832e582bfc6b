''' <summary>
''' Serializable HWP layout settings with defaults: line spacing 230, paper 180×297, side margins
''' 20, top/bottom 15. ShallowCopy uses MemberwiseClone, and since every field is an Integer the
''' copy is independent.
''' </summary>
<Serializable()> _
Public Class LawConfHwpInfoData

    Public Sub New()
        LineSpacing = 230
        PaperWidth = 180
        PaperHeight = 297
        LeftRightMargin = 20
        TopBottomMargin = 15
    End Sub

    Public Property LineSpacing As Integer
    Public Property PaperWidth As Integer
    Public Property PaperHeight As Integer
    Public Property LeftRightMargin As Integer
    Public Property TopBottomMargin As Integer

    Public Function ShallowCopy() As LawConfHwpInfoData
        Return DirectCast(Me.MemberwiseClone(), LawConfHwpInfoData)
    End Function
End Class
