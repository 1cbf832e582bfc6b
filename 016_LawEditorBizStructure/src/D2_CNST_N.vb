''' <summary>
''' Shared constants: -1 marks an invalid index, and 256 pads the capacity of D2StatList.
''' </summary>
Public Class D2_CNST_N
    Public Shared Property SPAN_BAD_INDX() As Integer = -1
    Public Shared Property D2_BAD_INDX() As Integer = -1
    Public Shared Property D2_MEM_DMDS() As Integer = 256

End Class
