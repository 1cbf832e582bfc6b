''' <summary>
''' The caret position removeHyperlink looks for; paraYN accepts the hyperlink anchored there.
''' </summary>
Public Class HyperlinkFind
    Public inlist As Integer
    Public inpara As Integer
    Public inpos As Integer

    Public Function paraYN(ByVal link As HwpCtrlPos) As Boolean
        Return link.List = inlist And link.Para = inpara And link.Pos = inpos
    End Function
End Class
