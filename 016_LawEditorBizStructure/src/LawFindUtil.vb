''' <summary>
''' Holds search criteria and offers one-argument Boolean tests whose shape fits Predicate delegates
''' such as List.Find; set the criteria properties first, then hand a test to the search. FindPart
''' checks Equals against the stored LawPart. FindLowList checks whether the candidate's parent
''' equals it, and FindHighPart whether the stored part's parent equals the candidate; a missing
''' parent gives False, and FindHighPart needs LawPart set. FindIdx matches index type, main and sub
''' number, and FindIdxCont adds trimmed content equality, so both contents must be non-Nothing.
''' FindTreeNode compares the node ID with NodeID and needs a non-Nothing node ID.
''' </summary>
Public Class LawFindUtil


    Private _FindContextContents As String
    Public Property FindContextContents() As String
        Get
            Return _FindContextContents
        End Get
        Set(ByVal value As String)
            _FindContextContents = value
        End Set
    End Property
    Private _FindIdxType As String
    Public Property FindIdxType() As String
        Get
            Return _FindIdxType
        End Get
        Set(ByVal value As String)
            _FindIdxType = value
        End Set
    End Property
    Private _FindNo As Integer
    Public Property FindNo() As Integer
        Get
            Return _FindNo
        End Get
        Set(ByVal value As Integer)
            _FindNo = value
        End Set
    End Property
    Private _FindSubNo As Integer
    Public Property FindSubNo() As Integer
        Get
            Return _FindSubNo
        End Get
        Set(ByVal value As Integer)
            _FindSubNo = value
        End Set
    End Property
    Private _LawPart As LawPart
    Public Property LawPart() As LawPart
        Get
            Return _LawPart
        End Get
        Set(ByVal value As LawPart)
            _LawPart = value
        End Set
    End Property

    Private _NodeID As String
    Public Property NodeID() As String
        Get
            Return _NodeID
        End Get
        Set(ByVal value As String)
            _NodeID = value
        End Set
    End Property

    Private _NodeText As String
    Public Property NodeText() As String
        Get
            Return _NodeText
        End Get
        Set(ByVal value As String)
            _NodeText = value
        End Set
    End Property

   
    Private _NodeLevel As Integer
    Public Property NodeLevel() As Integer
        Get
            Return _NodeLevel
        End Get
        Set(ByVal value As Integer)
            _NodeLevel = value
        End Set
    End Property

    Public Function FindPart(ByVal findLawPart As LawPart) As Boolean
        If findLawPart.Equals(_LawPart) Then
            Return True
        End If
        Return False
    End Function

    Public Function FindIdx(ByVal findLawPart As LawPart) As Boolean
        If findLawPart.m_indx_type = _FindIdxType And findLawPart.m_item_mno = _FindNo And findLawPart.m_item_sno = _FindSubNo Then
            Return True
        End If
        Return False
    End Function

    Public Function FindIdxCont(ByVal findLawPart As LawPart) As Boolean
        If findLawPart.m_indx_type = _FindIdxType And findLawPart.m_item_mno = _FindNo And findLawPart.m_item_sno = _FindSubNo And findLawPart.m_ctxt_cont.Trim() = _FindContextContents.Trim() Then
            Return True
        End If
        Return False
    End Function


    Public Function FindLowList(ByVal findLawPart As LawPart) As Boolean
        If findLawPart.m_pppp_lawi IsNot Nothing Then
            If findLawPart.m_pppp_lawi.Equals(_LawPart) Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    Public Function FindTreeNode(ByVal node As LawTreeListData) As Boolean
        If node.ID.Equals(_NodeID) Then
            Return True
        End If
        Return False
    End Function

   
    Public Function FindHighPart(ByVal findLawPart As LawPart) As Boolean
        If _LawPart.m_pppp_lawi IsNot Nothing Then
            If _LawPart.m_pppp_lawi.Equals(findLawPart) Then
                Return True
            End If
            Return False
        End If
        Return False

    End Function

End Class
