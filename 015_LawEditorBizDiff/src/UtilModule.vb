Imports LawEditor.FrameWork.Com

''' <summary>
''' Small helpers the comparison code shares.
''' </summary>
Public Module UtilModule

    ''' <summary>
    ''' The row of a mark type in the tables indexed by it, such as RevisionResouce.REV_MARKTAG_PAIR.
    ''' </summary>
    Public Function toIndex(ByVal markType As RevMartType) As Integer
        Return CInt(markType)
    End Function
End Module
