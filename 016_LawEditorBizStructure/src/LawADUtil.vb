''' <summary>
''' Sealed holder for a single LawAD reference, reachable only within its own assembly through a
''' Friend field.
''' </summary>
Public NotInheritable Class LawADUtil

    Friend LawAD1 As LawAD

End Class
