''' <summary>
''' Runs each test under the Korean culture: the program's patterns hold code page 949 characters,
''' as on the Korean Windows it runs on.
''' </summary>
Public MustInherit Class KoreanCultureTests

    Protected Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
    End Sub

End Class
