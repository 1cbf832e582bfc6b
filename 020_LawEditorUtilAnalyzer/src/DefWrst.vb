''' <summary>
''' The two sides of a document comparison, as CompareDoc passes them to D2PvsBData.MAKE_DATA and
''' checks them when colouring: 0 for the current document, 1 for the revised one.
''' </summary>
Public NotInheritable Class DefWrst
    Public Const WRST_CUR As Integer = 0
    Public Const WRST_REV As Integer = 1
End Class
