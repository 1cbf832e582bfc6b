<Serializable()> _
Public Class LawNewOrg
    '새문과 구문의 라인별 내용을 저장하는 객체
    Public Property NowIdx As String
    ''' <summary>
    ''' The Now fields hold the current line and the Rev fields the revised one. Both indexes are
    ''' text, not row numbers.
    ''' </summary>
    Public Property RevIdx As String
    Public Property NowCont As String
    Public Property RevCont As String
End Class

<Serializable()> _
Public Class LawRevContent
    '개정문 부분 한 줄의 정보를 저장하는 객체
    Public Property NRow As Integer
    Public Property SCont As String
    Public Property WriteYN As Boolean
End Class

<Serializable()> _
Public Class LawRevIndex
    ''' <summary>
    ''' IndexType is free text, while the part area is typed as LawRevPartArea.
    ''' </summary>
    Public Property IndexType As String
    Public Property IndexDesc As String
    Public Property NestedIndexDesc As String
    Public Property RevPartArea As FrameWork.com.LawRevPartArea
End Class
