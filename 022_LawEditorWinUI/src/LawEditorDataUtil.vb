''' <summary>
''' Contract for loading and saving editor data, where one load overload also takes a Prev or Next
''' move direction.
''' </summary>
Public Interface LawEditorDataUtil
    Enum ATFMMoveType
        Prev
        [Next]
    End Enum

    Sub LawEditorDataLoad(ByVal isNew As Boolean)
    Sub LawEditorDataLoad(ByVal ATFMMoveType As ATFMMoveType, ByVal isNew As Boolean)
    Sub LawEditorDataSave()
End Interface
