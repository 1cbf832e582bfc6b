''' <summary>
''' Wraps one HWPML document object in a public field, which is Nothing until assigned.
''' </summary>
Public Class LawTableHml

    Public HWPML As Hwpml

End Class
