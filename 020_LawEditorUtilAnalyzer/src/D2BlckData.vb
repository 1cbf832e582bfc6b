''' <summary>
''' D-2判定のブロックのデータを格納
''' </summary>
Public Class D2BlckData
    Implements System.IComparable

    Private m_block_data As String
    Private m_org_data As Object
    ''' <summary>
    ''' Taken once in the constructor from the text. Setting data later does not update it, so
    ''' CompareTo keeps ordering by the text the block was created with.
    ''' </summary>
    Private m_hash_code As Integer
    Private m_data_posi As FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
    Private m_data_rnge As FrameWork.HwpControl.UtilHwpCtrl.ocx_rnge_t
    Private m_link_blck As D2BlckData

    Public Property link_blck() As D2BlckData
        Get
            Return m_link_blck
        End Get
        Set(ByVal value As D2BlckData)
            m_link_blck = value
        End Set
    End Property

    Property data() As String
        Get
            Return m_block_data
        End Get
        Set(ByVal value As String)
            m_block_data = value
        End Set
    End Property

    Property posi() As FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        Get
            Return m_data_posi
        End Get
        Set(ByVal value As FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t)
            ' The setter takes only list, para and posi from value, one field at a time; rnge does
            ' the same with list, para, begp and endp.
            m_data_posi.list = value.list
            m_data_posi.para = value.para
            m_data_posi.posi = value.posi
        End Set
    End Property

    Property rnge() As FrameWork.HwpControl.UtilHwpCtrl.ocx_rnge_t
        Get
            Return m_data_rnge
        End Get
        Set(ByVal value As FrameWork.HwpControl.UtilHwpCtrl.ocx_rnge_t)
            m_data_rnge.list = value.list
            m_data_rnge.para = value.para
            m_data_rnge.begp = value.begp
            m_data_rnge.endp = value.endp
        End Set
    End Property

    Property orgd() As Object
        Get
            Return m_org_data
        End Get
        Set(ByVal value As Object)
            m_org_data = value
        End Set
    End Property

    ''' <summary>
    ''' innn must not be Nothing, because its GetHashCode is called at once.
    ''' </summary>
    Public Sub New(ByVal innn As String)
        Me.m_block_data = innn
        Me.m_hash_code = m_block_data.GetHashCode()
        Me.m_link_blck = Nothing
    End Sub

    ''' <summary>
    ''' Orders blocks by the hash codes of their texts, not alphabetically, and blocks with equal
    ''' text compare as 0. CType throws if obj is not a D2BlckData.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        Dim rtn As Integer

        Dim dat As D2BlckData

        dat = CType(obj, D2BlckData)

        rtn = m_hash_code.CompareTo(dat.m_hash_code)

        Return rtn

    End Function

End Class
