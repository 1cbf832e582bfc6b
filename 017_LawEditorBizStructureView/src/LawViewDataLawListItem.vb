Imports LawEditor.FrameWork.Com

''' <summary>
''' 조문 목록 항목
''' One entry of a document's article list (LawViewMainLawData.LawViewLawJoMunList): the shown
''' text, the kind of document part and the key of the entry it leads to.
''' </summary>
<Serializable()> _
Public Class LawViewDataLawListItem

    Public Property Text As String = ""
    Public Property lawViewType As LawViewType
    Public Property m_law_key As String
    Public Property HwpIdxType As LawPartType
    Public Property HwpIdxDepts As Integer

    ' The numbers and branch numbers of the levels above the entry (편, 장, 절, 관, 조), taken by CopyIdx.
    Public Property HwpLevelNos As Integer() = New Integer(9) {}

    Private Shared ReadOnly Levels As LawPartType() = {LawPartType.PY, LawPartType.JA, LawPartType.JE, LawPartType.GW, LawPartType.JO}

    Public Sub New()
    End Sub

    Public Sub New(ByVal Text As String, ByVal LawView As LawViewType, ByVal key As String)
        Me.Text = Text
        Me.lawViewType = LawView
        Me.m_law_key = key
    End Sub

    ''' <summary>
    ''' The key of the entry it leads to.
    ''' </summary>
    Public ReadOnly Property LawKey As String
        Get
            Return m_law_key
        End Get
    End Property

    ''' <summary>
    ''' The entry's number at a level (편, 장, 절, 관, 조), or the branch number when isSub is True.
    ''' At the entry's own level it is the number of its key "번호-가지번호".
    ''' </summary>
    Public Function GetTypeIdxKey(ByVal type As LawPartType, Optional ByVal isSub As Boolean = False) As Integer
        If type = HwpIdxType Then
            Dim keyNo As Integer = 0
            Dim keyParts() As String = If(m_law_key, "").Split("-"c)
            If keyParts.Length > If(isSub, 1, 0) Then Integer.TryParse(keyParts(If(isSub, 1, 0)), keyNo)
            Return keyNo
        End If
        Dim level As Integer = Array.IndexOf(Levels, type)
        If level < 0 Then Return 0
        Return HwpLevelNos(level * 2 + If(isSub, 1, 0))
    End Function

    ''' <summary>
    ''' Takes the level numbers of the entry above it, or of the one it replaces at its level,
    ''' that entry's own number included.
    ''' </summary>
    Public Sub CopyIdx(ByVal PreItem As LawViewDataLawListItem)
        For level As Integer = 0 To Levels.Length - 1
            HwpLevelNos(level * 2) = PreItem.GetTypeIdxKey(Levels(level))
            HwpLevelNos(level * 2 + 1) = PreItem.GetTypeIdxKey(Levels(level), True)
        Next
    End Sub

    ''' <summary>
    ''' The list shows the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
