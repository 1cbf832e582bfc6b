''' <summary>
''' D2Span holds a span kind, a destination index, a source index and a size that ADD_SIZE can grow,
''' plus optional source and destination objects, and sorts by destination index only. D2Stat holds
''' a matched range as a start index and a size, with negative sizes as markers: -1 is OTHR and -2
''' is UKWN. D2StatList owns a fixed-length array of D2Stat entries and creates each entry on its
''' first lookup. HAS_VALID_SIZE resets a SAME range that lies outside caller-given bounds to UKWN,
''' then reports whether the entry holds any state other than UKWN.
''' </summary>
Public Class D2Span : Implements IComparable
    Private m_dst_indx As Integer
    Private m_src_indx As Integer
    Private m_data_size As Integer
    Private m_d2_span As D2_SPAN_E
    Private m_src_objt As Object
    Private m_dst_objt As Object
    ReadOnly Property dst_indx() As Integer
        Get
            Return Me.m_dst_indx
        End Get
    End Property
    ReadOnly Property src_indx() As Integer
        Get
            Return Me.m_src_indx
        End Get
    End Property
    ReadOnly Property data_size() As Integer
        Get
            Return Me.m_data_size
        End Get
    End Property
    ReadOnly Property d2_span() As D2_SPAN_E
        Get
            Return Me.m_d2_span
        End Get
    End Property
    Property src_objt() As Object
        Get
            Return Me.m_src_objt
        End Get
        Set(ByVal value As Object)
            Me.m_src_objt = value
        End Set
    End Property
    Property dst_objt() As Object
        Get
            Return Me.m_dst_objt
        End Get
        Set(ByVal value As Object)
            Me.m_dst_objt = value
        End Set
    End Property
    '=======================================================
    ' 생성자 : 선언된 멤버를 초기화
    '=======================================================
    Public Sub New(ByVal stat As D2_SPAN_E, _
           ByVal dest_indx As Integer, _
           ByVal src_indx As Integer, _
           ByVal size As Integer)
        Me.m_d2_span = stat
        Me.m_dst_indx = dest_indx
        Me.m_src_indx = src_indx
        Me.m_data_size = size
    End Sub
    '=======================================================
    '  크기를 누적
    '=======================================================
    Public Sub ADD_SIZE(ByVal innn As Integer)
        ' Adds to the current size; a negative increment shrinks it.
        Me.m_data_size += innn
    End Sub
    '=======================================================
    ' IComparable.CompareTo 매소드
    '=======================================================
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Ordering uses the destination index alone, so two spans with the same destination
        ' compare equal (0) whatever their source index or size; e.g. 3 against 7 gives -1.
        Dim RynRyn As Integer = 0
        ' DirectCast throws InvalidCastException for an argument that is not a D2Span; Nothing
        ' passes the cast and then fails on the field read.
        Dim inspan As D2Span = DirectCast(obj, D2Span)
        '=====================================================================================
        ' 1순위. 개체의 시작위치를 비교
        '=====================================================================================
        RynRyn = m_dst_indx.CompareTo(inspan.m_dst_indx)
        CompareTo = RynRyn
        Return CompareTo
    End Function
End Class

Public Class D2Stat
    '=================================================
    '  시작 인덱스, 인덱스 크기 - > 매칭된 인덱스 2가지
    Private m_beg_indx As Integer
    Private m_data_size As Integer
    ReadOnly Property beg_indx() As Integer
        Get
            Return Me.m_beg_indx
        End Get
    End Property

    ReadOnly Property end_indx() As Integer
        Get
            Dim RynRyn As Integer = 0
            ' The end is inclusive: begin 4 with size 3 gives 6.
            RynRyn = Me.m_beg_indx + Me.m_data_size - 1
            Return RynRyn
        End Get
    End Property

    ReadOnly Property d2_stat() As D2_STAT_E
        Get
            Dim RynRyn As D2_STAT_E = D2_STAT_E.UKWN
            ' Any positive size reports SAME, while size 0 and any negative other than -1 report
            ' UKWN.
            If Me.m_data_size > 0 Then
                RynRyn = D2_STAT_E.SAME
            Else
                Select Case Me.m_data_size
                    Case -1
                        RynRyn = D2_STAT_E.OTHR
                    Case Else
                        RynRyn = D2_STAT_E.UKWN
                End Select
            End If
            Return RynRyn
        End Get
    End Property

    ReadOnly Property data_size() As Integer
        Get
            Dim RynRyn As Integer = 0
            ' The marker sizes -1 and -2 read as 0 here, so callers see only real lengths.
            If Me.m_data_size > 0 Then
                RynRyn = Me.m_data_size
            Else
                RynRyn = 0
            End If
            Return RynRyn
        End Get
    End Property
    Public Sub New()
        MyBase.New()
        ' A new entry starts as UKWN, with begin set to D2_BAD_INDX and size set to -2.
        Me._SET_UKWN()
    End Sub
    Public Function HAS_VALID_SIZE(ByVal begi As Integer, _
                             ByVal endi As Integer, _
                             ByVal maxs As Integer) As Boolean
        '============================================================
        '   STAT - > 2가지 경우를 처리
        HAS_VALID_SIZE = False
        ' A SAME range is reset to UKWN if its size exceeds maxs, it starts before begi or it ends
        ' after endi; e.g. begin 5 with size 4 ends at 8, which fails against endi 7.
        Select Case Me.m_data_size > 0 AndAlso _
                                (maxs < Me.m_data_size Or _
                                Me.beg_indx < begi Or _
                                Me.end_indx > endi)
            Case True : Me._SET_UKWN()
        End Select
        '============================================================
        '   STAT - > 2가지 경우를 처리
        Select Case Me.m_data_size
            ' Returns True for SAME and OTHR, and False only for UKWN, including a range that was
            ' just reset above.
            Case Is <> -2 : HAS_VALID_SIZE = True
        End Select
    End Function

    Public Sub SET_SAME(ByVal begi As Integer, _
                              ByVal size As Integer)
        Me.m_beg_indx = begi
        Me.m_data_size = size
    End Sub
    Public Sub SET_OTHR()
        Me.m_beg_indx = D2_CNST_N.D2_BAD_INDX
        Me.m_data_size = -1
    End Sub
    Private Sub _SET_UKWN()
        Me.m_beg_indx = D2_CNST_N.D2_BAD_INDX
        Me.m_data_size = -2
    End Sub
End Class
'=============================================
' cell태그 - > 2차원 참조
Public Class D2StatList
    Private m_stat_list() As D2Stat
    Public Sub New(ByVal size As Integer)
        MyBase.New()
        Me.m_stat_list = Nothing
        ' The upper bound is size*2 plus D2_MEM_DMDS, and VB array bounds are inclusive; e.g. size
        ' 10 gives bound 276, so 277 slots.
        Me.m_stat_list = New D2Stat(size * 2 + D2_CNST_N.D2_MEM_DMDS) {}
    End Sub
    Public Function GET_BY_INDX(ByVal indx As Integer) As D2Stat
        GET_BY_INDX = Nothing
        '==========================================
        ' 이전의 데이타 목록 가져오기
        Do Until Me.m_stat_list Is Nothing
            Select Case Me.m_stat_list.Length < 1
                Case True
            End Select

            ' An index at or past the end leaves the result Nothing; a negative index passes this
            ' test and the array read then throws.
            Select Case indx < Me.m_stat_list.Length
                Case False : Exit Do
            End Select

            GET_BY_INDX = Me.m_stat_list(indx)
            Exit Do
        Loop
        ' An empty in-range slot gets a new UKWN entry stored back into it, so repeated lookups of
        ' one index return the same object.
        Select Case GET_BY_INDX Is Nothing And indx < Me.m_stat_list.Length
            Case True
                GET_BY_INDX = New D2Stat
                Me.m_stat_list(indx) = GET_BY_INDX
        End Select
        Return GET_BY_INDX
    End Function
End Class
