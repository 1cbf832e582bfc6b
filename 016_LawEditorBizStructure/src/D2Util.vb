''' <summary>
''' Factory methods that each build a D2Span of one kind, KEEP, CHNG, DELO or ADDR, from a
''' destination index, a source index and a size. DELO takes no destination and ADDR takes no
''' source; the missing index is filled with D2_CNST_N.SPAN_BAD_INDX.
''' </summary>
Public Class D2Util

    Public Function NEW_KEEP(ByVal dest_indx As Integer, ByVal src_indx As Integer, ByVal size As Integer) As D2Span
        Dim span As D2Span = Nothing
        span = New D2Span(D2_SPAN_E.KEEP, dest_indx, src_indx, size)
        Return span
    End Function

    Public Function NEW_CHNG(ByVal dest_indx As Integer, ByVal src_indx As Integer, ByVal size As Integer) As D2Span
        Dim span As D2Span = Nothing
        span = New D2Span(D2_SPAN_E.CHNG, dest_indx, src_indx, size)
        Return span
    End Function

    Public Function NEW_DELO(ByVal src_indx As Integer, ByVal size As Integer) As D2Span
        Dim span As D2Span = Nothing
        span = New D2Span(D2_SPAN_E.DELO, D2_CNST_N.SPAN_BAD_INDX, src_indx, size)
        Return span
    End Function

    Public Function NEW_ADDR(ByVal dest_indx As Integer, ByVal size As Integer) As D2Span
        Dim span As D2Span = Nothing
        span = New D2Span(D2_SPAN_E.ADDR, dest_indx, D2_CNST_N.SPAN_BAD_INDX, size)
        Return span
    End Function
End Class
