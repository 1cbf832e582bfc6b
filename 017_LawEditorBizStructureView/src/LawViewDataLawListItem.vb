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

    Public Sub New()
    End Sub

    Public Sub New(ByVal Text As String, ByVal LawView As LawViewType, ByVal key As String)
        Me.Text = Text
        Me.lawViewType = LawView
        Me.m_law_key = key
    End Sub

    ''' <summary>
    ''' The list shows the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
