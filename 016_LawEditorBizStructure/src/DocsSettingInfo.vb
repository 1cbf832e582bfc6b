' Groups a document's starting numbers and caret position for XML serialization; each becomes a
' child element named BEGINNUMBER or CARETPOS and is Nothing until assigned.
Imports System.Xml.Serialization
<Serializable()> _
Public Class DocsSettingInfo
    Private _BEGINNUMBER As BeginNumberInfo
    Private _CARETPOS As CaretPosInfo
    Public Sub New()
    End Sub
    Public Property BEGINNUMBER() As BeginNumberInfo
        Get
            Return Me._BEGINNUMBER
        End Get
        Set(ByVal Value As BeginNumberInfo)
            Me._BEGINNUMBER = Value
        End Set
    End Property

    Public Property CARETPOS() As CaretPosInfo
        Get
            Return Me._CARETPOS
        End Get
        Set(ByVal Value As CaretPosInfo)
            Me._CARETPOS = Value
        End Set
    End Property
End Class
