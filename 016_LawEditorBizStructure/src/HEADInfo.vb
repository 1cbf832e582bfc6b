''' <summary>
''' Forms the head section of the HWPML document model, grouping the summary, settings and
''' mapping-table objects with a section count. The three objects are serialized as child elements
''' named after their properties. All members are plain stored references that stay Nothing until
''' set.
''' </summary>
<Serializable()> _
Public Class HEADInfo
    Private _DOCSSUMMARY As DocsSummaryInfo
    Private _DOCSETTING As DocsSettingInfo
    Private _MAPPINGTABLE As MappingTableInfo
    Private _SecCnt As String
    Public Sub New()
    End Sub
    Public Property DOCSSUMMARY() As DocsSummaryInfo
        Get
            Return Me._DOCSSUMMARY
        End Get
        Set(ByVal Value As DocsSummaryInfo)
            Me._DOCSSUMMARY = Value
        End Set
    End Property
    Public Property DOCSETTING() As DocsSettingInfo
        Get
            Return Me._DOCSETTING
        End Get
        Set(ByVal Value As DocsSettingInfo)
            Me._DOCSETTING = Value
        End Set
    End Property
    Public Property MAPPINGTABLE() As MappingTableInfo
        Get
            Return Me._MAPPINGTABLE
        End Get
        Set(ByVal Value As MappingTableInfo)
            Me._MAPPINGTABLE = Value
        End Set
    End Property
    ''' <summary>
    ''' SecCnt is kept as a string and written as an attribute, so nothing checks that its text is a
    ''' number.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("SecCnt")> _
    Public Property SecCnt() As String
        Get
            Return Me._SecCnt
        End Get
        Set(ByVal Value As String)
            Me._SecCnt = Value
        End Set
    End Property
End Class
