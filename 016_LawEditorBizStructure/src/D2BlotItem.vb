Public Enum D2_SPAN_E As Integer
    KEEP = 0
    CHNG = 1
    DELO = 2
    ADDR = 3
End Enum

''' <summary>
''' SAME is 0 and every other state is negative.
''' </summary>
Public Enum D2_STAT_E As Integer
    SAME = 0
    'this mark used for aligning not diff parts
    OTHR = -1
    UKWN = -2
End Enum

Public Interface ID2List
    Function SIZE() As Integer
    ''' <summary>
    ''' Items come back as IComparable.
    ''' </summary>
    Function GET_BY_INDX(indx As Integer) As IComparable
End Interface
