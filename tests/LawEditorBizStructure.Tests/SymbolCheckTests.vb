''' <summary>
''' 특수문자 교정 (CheckSymbolUtil): a 시행령 or 시행규칙 written after a law's closing bracket is taken
''' into the brackets.
''' </summary>
Public Class SymbolCheckTests
    Inherits KoreanCulture

    <Fact>
    Public Sub AnEnforcementDecreeAtTheEndOfALineIsTakenIntoTheBrackets()
        ' At the line's end no character follows the name: the check must still end.
        Dim result As String = Nothing
        Dim check As New Threading.Thread(Sub() result = UtilHwpCtrl.getHwpText(New CheckSymbolUtil().Check(HwpData("1. 「도로법」시행령"), False)))
        check.IsBackground = True
        check.SetApartmentState(Threading.ApartmentState.STA)
        check.Start()
        Assert.True(check.Join(60000), "특수문자 교정 did not end.")
        Assert.Equal("1. 「도로법 시행령」", result.TrimEnd())
    End Sub

End Class
