''' <summary>
''' Serializable record with no logic; nothing validates or defaults its three values.
''' </summary>
<Serializable()> _
Public Class LawImg

    Public Property SaveCd As LawCommonCd.SaveImageType
    Public Property Vol As Integer
    Public Property Dt As String
End Class
