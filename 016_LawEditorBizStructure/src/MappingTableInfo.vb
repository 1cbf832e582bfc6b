' 문서 매핑 표 object
<Serializable()> _
Public Class MappingTableInfo

    ''' <summary>
    ''' The constructor assigns nothing, so every list property starts as Nothing until a caller or
    ''' a deserializer sets it. XmlSerializer also needs a public parameterless constructor like
    ''' this one to create the object when it reads XML.
    ''' </summary>
    Public Sub New()
        '생성자
    End Sub


#Region "MappingTableInfo 속성 프로젝트 추가"

    ''' <summary>
    ''' Each private field backs exactly one public property whose name is the field name without
    ''' the underscore. Binary serialization through the Serializable attribute stores these fields
    ''' by name, so renaming a field changes the stored form. XML serialization goes through the
    ''' public properties instead.
    ''' </summary>
    Private _BINDATALIST As BindataListInfo

    Private _FACENAMELIST As FaceNameListInfo

    Private _BORDERFILLLIST As BorderFillListInfo

    Private _CHARSHAPELIST As CharShapeListInfo

    Private _NUMBERINGLIST As NumberingListInfo

    Private _BULLETLIST As BulletListInfo

    Private _PARASHAPELIST As ParaShapeListInfo

    Private _STYLELIST As StyleListInfo

    ''' <summary>
    ''' Binary serialization of an object graph works only if every type held by a field is also
    ''' marked Serializable; otherwise a SerializationException is thrown when the graph is written.
    ''' Each class declared in this file carries the attribute, so a new member type added here
    ''' needs it as well.
    ''' </summary>
    Private _MEMOSHAPELIST As MemoShapeListInfo


    ''' <summary>
    ''' None of these properties has an XmlElement or XmlAttribute attribute. XmlSerializer
    ''' therefore writes each one as a child element named exactly like the property, such as
    ''' BINDATALIST or STYLELIST. Renaming a property renames its element, and existing XML with the
    ''' old, case-sensitive name would then no longer bind to it.
    ''' </summary>
    Public Property BINDATALIST() As BindataListInfo
        Get
            Return _BINDATALIST
        End Get
        Set(ByVal value As BindataListInfo)
            _BINDATALIST = value
        End Set
    End Property
    ''' <summary>
    ''' The getter and setter pass the reference straight through, with no copy and no check. Two
    ''' MappingTableInfo objects given the same FaceNameListInfo instance therefore share it, and an
    ''' edit made through one is seen through the other.
    ''' </summary>
    Public Property FACENAMELIST() As FaceNameListInfo
        Get
            Return _FACENAMELIST
        End Get
        Set(ByVal value As FaceNameListInfo)
            _FACENAMELIST = value
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer leaves out a property that is Nothing when it writes. An element missing from
    ''' the input leaves the property at Nothing. Code that reads BORDERFILLLIST or any sibling list
    ''' has to test for Nothing before walking into it.
    ''' </summary>
    Public Property BORDERFILLLIST() As BorderFillListInfo
        Get
            Return _BORDERFILLLIST
        End Get
        Set(ByVal value As BorderFillListInfo)
            _BORDERFILLLIST = value
        End Set
    End Property
    Public Property CHARSHAPELIST() As CharShapeListInfo
        Get
            Return _CHARSHAPELIST
        End Get
        Set(ByVal value As CharShapeListInfo)
            _CHARSHAPELIST = value
        End Set
    End Property
    Public Property NUMBERINGLIST() As NumberingListInfo
        Get
            Return _NUMBERINGLIST
        End Get
        Set(ByVal value As NumberingListInfo)
            _NUMBERINGLIST = value
        End Set
    End Property
    Public Property BULLETLIST() As BulletListInfo
        Get
            Return _BULLETLIST
        End Get
        Set(ByVal value As BulletListInfo)
            _BULLETLIST = value
        End Set
    End Property
    Public Property PARASHAPELIST() As ParaShapeListInfo
        Get
            Return _PARASHAPELIST
        End Get
        Set(ByVal value As ParaShapeListInfo)
            _PARASHAPELIST = value
        End Set
    End Property
    Public Property STYLELIST() As StyleListInfo
        Get
            Return _STYLELIST
        End Get
        Set(ByVal value As StyleListInfo)
            _STYLELIST = value
        End Set
    End Property
    Public Property MEMOSHAPELIST() As MemoShapeListInfo
        Get
            Return _MEMOSHAPELIST
        End Get
        Set(ByVal value As MemoShapeListInfo)
            _MEMOSHAPELIST = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Holds a Count attribute and one BINITEM child element, written under the parent's property name,
''' as in &lt;BINDATALIST Count="1"&gt;&lt;BINITEM Type="..." Format="..."/&gt;&lt;/BINDATALIST&gt;.
''' </summary>
<System.Serializable()> _
Public Class BindataListInfo
    ''' <summary>
    ''' Count is kept as text and is never derived from BINITEM here, so it matches the data only if
    ''' whoever fills the object sets it. An absent attribute leaves it Nothing, while Count=""
    ''' gives an empty string.
    ''' </summary>
    Private _Count As String
    <System.Xml.Serialization.XmlAttribute("Count")> _
    Public Property Count() As String
        Get
            Return _Count
        End Get
        Set(ByVal value As String)
            _Count = value
        End Set
    End Property

    Private _BINITEM As BinItemInfo

    ''' <summary>
    ''' This property has no XML attribute, so it binds to a child element named BINITEM and holds a
    ''' single object rather than a collection.
    ''' </summary>
    Public Property BINITEM() As BinItemInfo
        Get
            Return _BINITEM
        End Get
        Set(ByVal value As BinItemInfo)
            _BINITEM = value
        End Set
    End Property

End Class

''' <summary>
''' Five text attributes are written on the BINITEM element. Each value is kept exactly as read,
''' with no parsing or trimming, and an attribute missing from the input leaves its property at
''' Nothing.
''' </summary>
<System.Serializable()> _
Public Class BinItemInfo
    Private _Type As String
    ''' <summary>
    ''' The string given to XmlAttribute is the name used in XML. The property can be renamed
    ''' without changing the XML as long as that string stays the same, and the reverse also holds.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _APath As String
    <System.Xml.Serialization.XmlAttribute("APath")> _
    Public Property APath() As String
        Get
            Return _APath
        End Get
        Set(ByVal value As String)
            _APath = value
        End Set
    End Property
    Private _RPath As String
    <System.Xml.Serialization.XmlAttribute("RPath")> _
    Public Property RPath() As String
        Get
            Return _RPath
        End Get
        Set(ByVal value As String)
            _RPath = value
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer escapes characters such as &amp; and &lt; when it writes this attribute and
    ''' unescapes them when it reads. The property therefore always holds the plain text, never the
    ''' escaped form.
    ''' </summary>
    Private _BinData As String
    <System.Xml.Serialization.XmlAttribute("BinData")> _
    Public Property BinData() As String
        Get
            Return _BinData
        End Get
        Set(ByVal value As String)
            _BinData = value
        End Set
    End Property
    Private _Format As String
    <System.Xml.Serialization.XmlAttribute("Format")> _
    Public Property Format() As String
        Get
            Return _Format
        End Get
        Set(ByVal value As String)
            _Format = value
        End Set
    End Property
End Class

''' <summary>
''' Binds only a single FONTFACE child element and, unlike the other list classes here, has no Count
''' attribute of its own; Count sits on FontFaceInfo instead.
''' </summary>
<System.Serializable()> _
Public Class FaceNameListInfo

    Private _FONTFACE As FontFaceInfo

    Public Property FONTFACE() As FontFaceInfo
        Get
            Return _FONTFACE
        End Get
        Set(ByVal value As FontFaceInfo)
            _FONTFACE = value
        End Set
    End Property
End Class

''' <summary>
''' Carries Lang and Count attributes and one FONT child, written as &lt;FONTFACE Lang="..."
''' Count="..."&gt;&lt;FONT .../&gt;&lt;/FONTFACE&gt;. Count is text and is not computed from FONT.
''' </summary>
<System.Serializable()> _
Public Class FontFaceInfo
    Private _Lang As String
    <System.Xml.Serialization.XmlAttribute("Lang")> _
    Public Property Lang() As String
        Get
            Return _Lang
        End Get
        Set(ByVal value As String)
            _Lang = value
        End Set
    End Property
    Private _Count As String
    <System.Xml.Serialization.XmlAttribute("Count")> _
    Public Property Count() As String
        Get
            Return _Count
        End Get
        Set(ByVal value As String)
            _Count = value
        End Set
    End Property
    ''' <summary>
    ''' With no XML attribute, this property becomes a child element named FONT holding one
    ''' FontInfo.
    ''' </summary>
    Private _FONT As FontInfo
    Public Property FONT() As FontInfo
        Get
            Return _FONT
        End Get
        Set(ByVal value As FontInfo)
            _FONT = value
        End Set
    End Property
End Class

''' <summary>
''' Three attributes, Id, Type and Name, sit on the FONT element, along with two optional child
''' elements, SUBSTFONT and TYPEINFO. Each child is left out of the output when it is Nothing.
''' </summary>
<System.Serializable()> _
Public Class FontInfo
    ''' <summary>
    ''' Because Id is held as text, it is kept exactly as read; "01" is not turned into "1", and any
    ''' numeric use needs a parse by the caller.
    ''' </summary>
    Private _Id As String
    <System.Xml.Serialization.XmlAttribute("Id")> _
    Public Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal value As String)
            _Id = value
        End Set
    End Property
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Name As String
    <System.Xml.Serialization.XmlAttribute("Name")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    ''' <summary>
    ''' The SUBSTFONT and TYPEINFO element names come from these property names, not from the
    ''' SubstFontInfo and TypeInfo type names.
    ''' </summary>
    Private _SUBSTFONT As SubstFontInfo
    Public Property SUBSTFONT() As SubstFontInfo
        Get
            Return _SUBSTFONT
        End Get
        Set(ByVal value As SubstFontInfo)
            _SUBSTFONT = value
        End Set
    End Property
    Private _TYPEINFO As TypeInfo
    Public Property TYPEINFO() As TypeInfo
        Get
            Return _TYPEINFO
        End Get
        Set(ByVal value As TypeInfo)
            _TYPEINFO = value
        End Set
    End Property
End Class

''' <summary>
''' Two text attributes, Type and Name, are carried on the SUBSTFONT element.
''' </summary>
<System.Serializable()> _
Public Class SubstFontInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Name As String
    <System.Xml.Serialization.XmlAttribute("Name")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
End Class

''' <summary>
''' Ten text attributes are carried on the TYPEINFO element, from FamilyType through XHeight. None
''' is converted to a number, so each keeps the exact characters found in the XML.
''' </summary>
<System.Serializable()> _
Public Class TypeInfo
    Private _FamilyType As String
    <System.Xml.Serialization.XmlAttribute("FamilyType")> _
    Public Property FamilyType() As String
        Get
            Return _FamilyType
        End Get
        Set(ByVal value As String)
            _FamilyType = value
        End Set
    End Property

    Private _SerifStyle As String
    <System.Xml.Serialization.XmlAttribute("SerifStyle")> _
    Public Property SerifStyle() As String
        Get
            Return _SerifStyle
        End Get
        Set(ByVal value As String)
            _SerifStyle = value
        End Set
    End Property

    Private _Weight As String
    <System.Xml.Serialization.XmlAttribute("Weight")> _
    Public Property Weight() As String
        Get
            Return _Weight
        End Get
        Set(ByVal value As String)
            _Weight = value
        End Set
    End Property

    Private _Proportion As String
    <System.Xml.Serialization.XmlAttribute("Proportion")> _
    Public Property Proportion() As String
        Get
            Return _Proportion
        End Get
        Set(ByVal value As String)
            _Proportion = value
        End Set
    End Property

    Private _Contrast As String
    <System.Xml.Serialization.XmlAttribute("Contrast")> _
    Public Property Contrast() As String
        Get
            Return _Contrast
        End Get
        Set(ByVal value As String)
            _Contrast = value
        End Set
    End Property

    Private _StrokeVariation As String
    <System.Xml.Serialization.XmlAttribute("StrokeVariation")> _
    Public Property StrokeVariation() As String
        Get
            Return _StrokeVariation
        End Get
        Set(ByVal value As String)
            _StrokeVariation = value
        End Set
    End Property

    Private _ArmStyle As String
    <System.Xml.Serialization.XmlAttribute("ArmStyle")> _
    Public Property ArmStyle() As String
        Get
            Return _ArmStyle
        End Get
        Set(ByVal value As String)
            _ArmStyle = value
        End Set
    End Property

    Private _Letterform As String
    <System.Xml.Serialization.XmlAttribute("Letterform")> _
    Public Property Letterform() As String
        Get
            Return _Letterform
        End Get
        Set(ByVal value As String)
            _Letterform = value
        End Set
    End Property

    Private _Midline As String
    <System.Xml.Serialization.XmlAttribute("Midline")> _
    Public Property Midline() As String
        Get
            Return _Midline
        End Get
        Set(ByVal value As String)
            _Midline = value
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute name is case-sensitive, so an input attribute spelled Xheight or xheight
    ''' would not bind here and the property would stay Nothing.
    ''' </summary>
    Private _XHeight As String
    <System.Xml.Serialization.XmlAttribute("XHeight")> _
    Public Property XHeight() As String
        Get
            Return _XHeight
        End Get
        Set(ByVal value As String)
            _XHeight = value
        End Set
    End Property

End Class

''' <summary>
''' Pairs a Count attribute with a list of BORDERFILL elements that sit directly under the parent
''' element. Count="2" with two items is written as &lt;BORDERFILLLIST Count="2"&gt;&lt;BORDERFILL
''' Id="1" .../&gt;&lt;BORDERFILL Id="2" .../&gt;&lt;/BORDERFILLLIST&gt;. Count is never recomputed
''' from the list here.
''' </summary>
<System.Serializable()> _
Public Class BorderFillListInfo
    Private _Count As String
    <System.Xml.Serialization.XmlAttribute("Count")> _
    Public Property Count() As String
        Get
            Return _Count
        End Get
        Set(ByVal value As String)
            _Count = value
        End Set
    End Property

    ''' <summary>
    ''' The list is Nothing until it is assigned, so calling Add on BorderFills of a freshly
    ''' constructed object throws a NullReferenceException.
    ''' </summary>
    Private _BorderFills As List(Of BorderFillInfo)
    ''' <summary>
    ''' XmlElement makes each list item a BORDERFILL element with no wrapper element. Without it,
    ''' XmlSerializer would write &lt;BorderFills&gt;&lt;BorderFillInfo
    ''' .../&gt;&lt;/BorderFills&gt;. Removing or renaming this attribute changes the XML layout
    ''' that existing documents depend on.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("BORDERFILL")> _
    Public Property BorderFills() As List(Of BorderFillInfo)
        Get
            Return _BorderFills
        End Get
        Set(ByVal value As List(Of BorderFillInfo))
            _BorderFills = value
        End Set
    End Property
End Class

''' <summary>
''' Nine text attributes, from Id to BreakCellSeparateLine, are written on each BORDERFILL element.
''' Six optional child elements follow: the four sides, DIAGONAL and FILLBRUSH.
''' </summary>
<System.Serializable()> _
Public Class BorderFillInfo
    ''' <summary>
    ''' Id is text, so list order and Id are independent. Nothing here keeps Ids unique within
    ''' BorderFills or in step with the item positions.
    ''' </summary>
    Private _Id As String
    <System.Xml.Serialization.XmlAttribute("Id")> _
    Public Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal value As String)
            _Id = value
        End Set
    End Property

    ''' <summary>
    ''' ThreeD and the slash attributes after it are strings with no conversion. Whatever value
    ''' appears in the XML is stored and written back unchanged.
    ''' </summary>
    Private _ThreeD As String
    <System.Xml.Serialization.XmlAttribute("ThreeD")> _
    Public Property ThreeD() As String
        Get
            Return _ThreeD
        End Get
        Set(ByVal value As String)
            _ThreeD = value
        End Set
    End Property

    ''' <summary>
    ''' This Shadow is a text attribute. It has no type relation to the SHADOW child element of
    ''' CharShapeInfo, which is a separate object.
    ''' </summary>
    Private _Shadow As String
    <System.Xml.Serialization.XmlAttribute("Shadow")> _
    Public Property Shadow() As String
        Get
            Return _Shadow
        End Get
        Set(ByVal value As String)
            _Shadow = value
        End Set
    End Property

    Private _Slash As String
    <System.Xml.Serialization.XmlAttribute("Slash")> _
    Public Property Slash() As String
        Get
            Return _Slash
        End Get
        Set(ByVal value As String)
            _Slash = value
        End Set
    End Property

    Private _BackSlash As String
    <System.Xml.Serialization.XmlAttribute("BackSlash")> _
    Public Property BackSlash() As String
        Get
            Return _BackSlash
        End Get
        Set(ByVal value As String)
            _BackSlash = value
        End Set
    End Property

    Private _CrookedSlash As String
    <System.Xml.Serialization.XmlAttribute("CrookedSlash")> _
    Public Property CrookedSlash() As String
        Get
            Return _CrookedSlash
        End Get
        Set(ByVal value As String)
            _CrookedSlash = value
        End Set
    End Property

    Private _CounterSlash As String
    <System.Xml.Serialization.XmlAttribute("CounterSlash")> _
    Public Property CounterSlash() As String
        Get
            Return _CounterSlash
        End Get
        Set(ByVal value As String)
            _CounterSlash = value
        End Set
    End Property

    Private _CounterBackSlash As String
    <System.Xml.Serialization.XmlAttribute("CounterBackSlash")> _
    Public Property CounterBackSlash() As String
        Get
            Return _CounterBackSlash
        End Get
        Set(ByVal value As String)
            _CounterBackSlash = value
        End Set
    End Property

    Private _BreakCellSeparateLine As String
    <System.Xml.Serialization.XmlAttribute("BreakCellSeparateLine")> _
    Public Property BreakCellSeparateLine() As String
        Get
            Return _BreakCellSeparateLine
        End Get
        Set(ByVal value As String)
            _BreakCellSeparateLine = value
        End Set
    End Property

    ''' <summary>
    ''' The four side borders use four separate types with identical members. Their element names
    ''' come from these property names, so a change to one type does not affect the others.
    ''' </summary>
    Private _LEFTBORDER As LeftBorderInfo
    Public Property LEFTBORDER() As LeftBorderInfo
        Get
            Return _LEFTBORDER
        End Get
        Set(ByVal value As LeftBorderInfo)
            _LEFTBORDER = value
        End Set
    End Property
    Private _RIGHTBORDER As RightBorderInfo
    Public Property RIGHTBORDER() As RightBorderInfo
        Get
            Return _RIGHTBORDER
        End Get
        Set(ByVal value As RightBorderInfo)
            _RIGHTBORDER = value
        End Set
    End Property
    Private _TOPBORDER As TopBorderInfo
    Public Property TOPBORDER() As TopBorderInfo
        Get
            Return _TOPBORDER
        End Get
        Set(ByVal value As TopBorderInfo)
            _TOPBORDER = value
        End Set
    End Property
    Private _BOTTOMBORDER As BottomBorderInfo
    Public Property BOTTOMBORDER() As BottomBorderInfo
        Get
            Return _BOTTOMBORDER
        End Get
        Set(ByVal value As BottomBorderInfo)
            _BOTTOMBORDER = value
        End Set
    End Property
    ''' <summary>
    ''' DIAGONAL is written as its own child element, with the same Type, Width and Color attributes
    ''' as the side borders.
    ''' </summary>
    Private _DIAGONAL As DiagonalInfo
    Public Property DIAGONAL() As DiagonalInfo
        Get
            Return _DIAGONAL
        End Get
        Set(ByVal value As DiagonalInfo)
            _DIAGONAL = value
        End Set
    End Property
    ''' <summary>
    ''' FILLBRUSH is a single optional child element. When it is Nothing, no fill element is written
    ''' for this border fill.
    ''' </summary>
    Private _FILLBRUSH As FillBrushInfo
    Public Property FILLBRUSH() As FillBrushInfo
        Get
            Return _FILLBRUSH
        End Get
        Set(ByVal value As FillBrushInfo)
            _FILLBRUSH = value
        End Set
    End Property
End Class

''' <summary>
''' Carries three text attributes on LEFTBORDER, as in &lt;LEFTBORDER Type="..." Width="..."
''' Color="..."/&gt;. Width and Color are not parsed, so units and colour formats pass through as
''' written.
''' </summary>
<System.Serializable()> _
Public Class LeftBorderInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Width As String
    <System.Xml.Serialization.XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    ''' <summary>
    ''' Color is kept as the exact text read, so two spellings of the same colour stay distinct
    ''' strings.
    ''' </summary>
    Private _Color As String
    <System.Xml.Serialization.XmlAttribute("Color")> _
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property
End Class
''' <summary>
''' Same three attributes as LeftBorderInfo, bound to the RIGHTBORDER element.
''' </summary>
<System.Serializable()> _
Public Class RightBorderInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Width As String
    <System.Xml.Serialization.XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    Private _Color As String
    <System.Xml.Serialization.XmlAttribute("Color")> _
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property
End Class
''' <summary>
''' Same three attributes as LeftBorderInfo, bound to the TOPBORDER element.
''' </summary>
<System.Serializable()> _
Public Class TopBorderInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Width As String
    <System.Xml.Serialization.XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    Private _Color As String
    <System.Xml.Serialization.XmlAttribute("Color")> _
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property
End Class
''' <summary>
''' Same three attributes as LeftBorderInfo, bound to the BOTTOMBORDER element.
''' </summary>
<System.Serializable()> _
Public Class BottomBorderInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Width As String
    <System.Xml.Serialization.XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    Private _Color As String
    <System.Xml.Serialization.XmlAttribute("Color")> _
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property
End Class
''' <summary>
''' Same three attributes as the side borders, bound to the DIAGONAL element.
''' </summary>
<System.Serializable()> _
Public Class DiagonalInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Width As String
    <System.Xml.Serialization.XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    Private _Color As String
    <System.Xml.Serialization.XmlAttribute("Color")> _
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property
End Class

''' <summary>
''' Holds three optional child elements, WINDOWBRUSH, GRADATION and IMAGEBRUSH. Any combination of
''' them, including none, can be set, and no rule here limits a fill to one kind.
''' </summary>
<System.Serializable()> _
Public Class FillBrushInfo
    Private _WINDOWBRUSH As WindowBrushInfo
    Public Property WINDOWBRUSH() As WindowBrushInfo
        Get
            Return _WINDOWBRUSH
        End Get
        Set(ByVal value As WindowBrushInfo)
            _WINDOWBRUSH = value
        End Set
    End Property
    Private _GRADATION As GradationInfo
    Public Property GRADATION() As GradationInfo
        Get
            Return _GRADATION
        End Get
        Set(ByVal value As GradationInfo)
            _GRADATION = value
        End Set
    End Property
    Private _IMAGEBRUSH As ImageBrushInfo
    Public Property IMAGEBRUSH() As ImageBrushInfo
        Get
            Return _IMAGEBRUSH
        End Get
        Set(ByVal value As ImageBrushInfo)
            _IMAGEBRUSH = value
        End Set
    End Property
End Class
''' <summary>
''' Four text attributes, FaceColor, HatchColor, HatchStyle and Alpha, are written on the
''' WINDOWBRUSH element.
''' </summary>
<System.Serializable()> _
Public Class WindowBrushInfo
    Private _FaceColor As String
    <System.Xml.Serialization.XmlAttribute("FaceColor")> _
    Public Property FaceColor() As String
        Get
            Return _FaceColor
        End Get
        Set(ByVal value As String)
            _FaceColor = value
        End Set
    End Property
    Private _HatchColor As String
    <System.Xml.Serialization.XmlAttribute("HatchColor")> _
    Public Property HatchColor() As String
        Get
            Return _HatchColor
        End Get
        Set(ByVal value As String)
            _HatchColor = value
        End Set
    End Property
    Private _HatchStyle As String
    <System.Xml.Serialization.XmlAttribute("HatchStyle")> _
    Public Property HatchStyle() As String
        Get
            Return _HatchStyle
        End Get
        Set(ByVal value As String)
            _HatchStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Alpha is text here, as it is in GradationInfo and ImageInfo, so its range is not checked
    ''' anywhere in these classes.
    ''' </summary>
    Private _Alpha As String
    <System.Xml.Serialization.XmlAttribute("Alpha")> _
    Public Property Alpha() As String
        Get
            Return _Alpha
        End Get
        Set(ByVal value As String)
            _Alpha = value
        End Set
    End Property
End Class
''' <summary>
''' Eight text attributes and a single COLOR child are written on the GRADATION element.
''' </summary>
<System.Serializable()> _
Public Class GradationInfo
    Private _Type As String
    <System.Xml.Serialization.XmlAttribute("Type")> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _Angle As String
    <System.Xml.Serialization.XmlAttribute("Angle")> _
    Public Property Angle() As String
        Get
            Return _Angle
        End Get
        Set(ByVal value As String)
            _Angle = value
        End Set
    End Property
    Private _CenterX As String
    <System.Xml.Serialization.XmlAttribute("CenterX")> _
    Public Property CenterX() As String
        Get
            Return _CenterX
        End Get
        Set(ByVal value As String)
            _CenterX = value
        End Set
    End Property
    Private _CenterY As String
    <System.Xml.Serialization.XmlAttribute("CenterY")> _
    Public Property CenterY() As String
        Get
            Return _CenterY
        End Get
        Set(ByVal value As String)
            _CenterY = value
        End Set
    End Property
    ''' <summary>
    ''' The XML attribute stays named Step, which is a reserved word in Visual Basic, while the
    ''' property uses the name StepInfo. Code refers to StepInfo, and the XML still reads and writes
    ''' Step.
    ''' </summary>
    Private _StepInfo As String
    <System.Xml.Serialization.XmlAttribute("Step")> _
    Public Property StepInfo() As String
        Get
            Return _StepInfo
        End Get
        Set(ByVal value As String)
            _StepInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ColorNum is text and is not compared with anything, so it can disagree with the single COLOR
    ''' child held below.
    ''' </summary>
    Private _ColorNum As String
    <System.Xml.Serialization.XmlAttribute("ColorNum")> _
    Public Property ColorNum() As String
        Get
            Return _ColorNum
        End Get
        Set(ByVal value As String)
            _ColorNum = value
        End Set
    End Property

    Private _StepCenter As String
    <System.Xml.Serialization.XmlAttribute("StepCenter")> _
    Public Property StepCenter() As String
        Get
            Return _StepCenter
        End Get
        Set(ByVal value As String)
            _StepCenter = value
        End Set
    End Property

    Private _Alpha As String
    <System.Xml.Serialization.XmlAttribute("Alpha")> _
    Public Property Alpha() As String
        Get
            Return _Alpha
        End Get
        Set(ByVal value As String)
            _Alpha = value
        End Set
    End Property

    ''' <summary>
    ''' COLOR holds only one ColorInfo, so it binds to one COLOR element.
    ''' </summary>
    Private _COLOR As ColorInfo
    Public Property COLOR() As ColorInfo
        Get
            Return _COLOR
        End Get
        Set(ByVal value As ColorInfo)
            _COLOR = value
        End Set
    End Property
End Class

''' <summary>
''' Carries one Value attribute, written as &lt;COLOR Value="..."/&gt;.
''' </summary>
<System.Serializable()> _
Public Class ColorInfo
    Private _Value As String
    <System.Xml.Serialization.XmlAttribute("Value")> _
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            ' Visual Basic is case-insensitive, so inside this Set block the name value refers to
            ' the setter parameter, which hides the property Value. The line stores the incoming
            ' text rather than reading the property.
            _Value = value
        End Set
    End Property
End Class
''' <summary>
''' A Mode attribute and one IMAGE child are written on the IMAGEBRUSH element.
''' </summary>
<System.Serializable()> _
Public Class ImageBrushInfo
    Private _Mode As String
    <System.Xml.Serialization.XmlAttribute("Mode")> _
    Public Property Mode() As String
        Get
            Return _Mode
        End Get
        Set(ByVal value As String)
            _Mode = value
        End Set
    End Property

    Private _IMAGE As ImageInfo
    Public Property IMAGE() As ImageInfo
        Get
            Return _IMAGE
        End Get
        Set(ByVal value As ImageInfo)
            _IMAGE = value
        End Set
    End Property
End Class
''' <summary>
''' Five text attributes, Bright, Contrast, Effect, BinItem and Alpha, are written on the IMAGE
''' element.
''' </summary>
<System.Serializable()> _
Public Class ImageInfo
    Private _Bright As String
    <System.Xml.Serialization.XmlAttribute("Bright")> _
    Public Property Bright() As String
        Get
            Return _Bright
        End Get
        Set(ByVal value As String)
            _Bright = value
        End Set
    End Property

    Private _Contrast As String
    <System.Xml.Serialization.XmlAttribute("Contrast")> _
    Public Property Contrast() As String
        Get
            Return _Contrast
        End Get
        Set(ByVal value As String)
            _Contrast = value
        End Set
    End Property

    Private _Effect As String
    <System.Xml.Serialization.XmlAttribute("Effect")> _
    Public Property Effect() As String
        Get
            Return _Effect
        End Get
        Set(ByVal value As String)
            _Effect = value
        End Set
    End Property

    ''' <summary>
    ''' BinItem is a plain string attribute, not a BinItemInfo object. Any link to an entry in
    ''' BindataListInfo has to be made by the caller from this text.
    ''' </summary>
    Private _BinItem As String
    <System.Xml.Serialization.XmlAttribute("BinItem")> _
    Public Property BinItem() As String
        Get
            Return _BinItem
        End Get
        Set(ByVal value As String)
            _BinItem = value
        End Set
    End Property

    Private _Alpha As String
    <System.Xml.Serialization.XmlAttribute("Alpha")> _
    Public Property Alpha() As String
        Get
            Return _Alpha
        End Get
        Set(ByVal value As String)
            _Alpha = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a Count attribute with a flat run of CHARSHAPE elements, as in &lt;CHARSHAPELIST
''' Count="1"&gt;&lt;CHARSHAPE Id="0" .../&gt;&lt;/CHARSHAPELIST&gt;. Count is not kept in step with
''' the list here.
''' </summary>
<System.Serializable()> _
Public Class CharShapeListInfo
    Private _Count As String
    <System.Xml.Serialization.XmlAttribute("Count")> _
    Public Property Count() As String
        Get
            Return _Count
        End Get
        Set(ByVal value As String)
            _Count = value
        End Set
    End Property
    ''' <summary>
    ''' The list is Nothing until it is assigned, so a new CharShapeListInfo needs a list before any
    ''' item can be added.
    ''' </summary>
    Private _CHARSHAPE As List(Of CharShapeInfo)
    ''' <summary>
    ''' XmlElement writes each item as a CHARSHAPE element directly under CHARSHAPELIST, with no
    ''' wrapper element named after the property.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("CHARSHAPE")> _
    Public Property CHARSHAPE() As List(Of CharShapeInfo)
        Get
            Return _CHARSHAPE
        End Get
        Set(ByVal value As List(Of CharShapeInfo))
            _CHARSHAPE = value
        End Set
    End Property
End Class
''' <summary>
''' Eight text attributes, from Id to BorderFillId, are written on each CHARSHAPE element. Ten
''' optional child elements follow, from ITALIC to SUBSCRIPT, and each one is left out of the output
''' when Nothing.
''' </summary>
<System.Serializable()> _
Public Class CharShapeInfo
    Private _Id As String
    <System.Xml.Serialization.XmlAttribute("Id")> _
    Public Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal value As String)
            _Id = value
        End Set
    End Property
    ''' <summary>
    ''' Height is text, so arithmetic on it needs an explicit parse. A value such as "1000" is
    ''' stored as those four characters.
    ''' </summary>
    Private _Height As String
    <System.Xml.Serialization.XmlAttribute("Height")> _
    Public Property Height() As String
        Get
            Return _Height
        End Get
        Set(ByVal value As String)
            _Height = value
        End Set
    End Property
    Private _TextColor As String
    <System.Xml.Serialization.XmlAttribute("TextColor")> _
    Public Property TextColor() As String
        Get
            Return _TextColor
        End Get
        Set(ByVal value As String)
            _TextColor = value
        End Set
    End Property
    Private _ShadeColor As String
    <System.Xml.Serialization.XmlAttribute("ShadeColor")> _
    Public Property ShadeColor() As String
        Get
            Return _ShadeColor
        End Get
        Set(ByVal value As String)
            _ShadeColor = value
        End Set
    End Property
    Private _UseFontSpace As String
    <System.Xml.Serialization.XmlAttribute("UseFontSpace")> _
    Public Property UseFontSpace() As String
        Get
            Return _UseFontSpace
        End Get
        Set(ByVal value As String)
            _UseFontSpace = value
        End Set
    End Property
    Private _UseKerning As String
    <System.Xml.Serialization.XmlAttribute("UseKerning")> _
    Public Property UseKerning() As String
        Get
            Return _UseKerning
        End Get
        Set(ByVal value As String)
            _UseKerning = value
        End Set
    End Property
    Private _SymMark As String
    <System.Xml.Serialization.XmlAttribute("SymMark")> _
    Public Property SymMark() As String
        Get
            Return _SymMark
        End Get
        Set(ByVal value As String)
            _SymMark = value
        End Set
    End Property
    ''' <summary>
    ''' BorderFillId is text and nothing here checks it against the Ids in BorderFillListInfo.
    ''' </summary>
    Private _BorderFillId As String
    <System.Xml.Serialization.XmlAttribute("BorderFillId")> _
    Public Property BorderFillId() As String
        Get
            Return _BorderFillId
        End Get
        Set(ByVal value As String)
            _BorderFillId = value
        End Set
    End Property
    ''' <summary>
    ''' Each child property below is written as an element named after the property, such as ITALIC
    ''' or UNDERLINE.
    ''' </summary>
    Private _ITALIC As ItalicInfo
    Public Property ITALIC() As ItalicInfo
        Get
            Return _ITALIC
        End Get
        Set(ByVal value As ItalicInfo)
            _ITALIC = value
        End Set
    End Property
    ''' <summary>
    ''' FontIDInfo has no members, so BOLD is written as an empty &lt;BOLD/&gt; element. On reading,
    ''' the only thing it conveys is whether the element was present (an object) or absent
    ''' (Nothing).
    ''' </summary>
    Private _BOLD As FontIDInfo
    Public Property BOLD() As FontIDInfo
        Get
            Return _BOLD
        End Get
        Set(ByVal value As FontIDInfo)
            _BOLD = value
        End Set
    End Property
    Private _UNDERLINE As UnderLineInfo
    Public Property UNDERLINE() As UnderLineInfo
        Get
            Return _UNDERLINE
        End Get
        Set(ByVal value As UnderLineInfo)
            _UNDERLINE = value
        End Set
    End Property
    Private _STRIKEOUT As StrikeoutInfo
    Public Property STRIKEOUT() As StrikeoutInfo
        Get
            Return _STRIKEOUT
        End Get
        Set(ByVal value As StrikeoutInfo)
            _STRIKEOUT = value
        End Set
    End Property
    Private _OUTLINE As OutLineInfo
    Public Property OUTLINE() As OutLineInfo
        Get
            Return _OUTLINE
        End Get
        Set(ByVal value As OutLineInfo)
            _OUTLINE = value
        End Set
    End Property
    Private _SHADOW As ShadowInfo
    Public Property SHADOW() As ShadowInfo
        Get
            Return _SHADOW
        End Get
        Set(ByVal value As ShadowInfo)
            _SHADOW = value
        End Set
    End Property
    Private _EMBOSS As EmbossInfo
    Public Property EMBOSS() As EmbossInfo
        Get
            Return _EMBOSS
        End Get
        Set(ByVal value As EmbossInfo)
            _EMBOSS = value
        End Set
    End Property
    Private _ENGRAVE As EngraveInfo
    Public Property ENGRAVE() As EngraveInfo
        Get
            Return _ENGRAVE
        End Get
        Set(ByVal value As EngraveInfo)
            _ENGRAVE = value
        End Set
    End Property
    Private _SUPERSCRIPT As SuperScriptInfo
    Public Property SUPERSCRIPT() As SuperScriptInfo
        Get
            Return _SUPERSCRIPT
        End Get
        Set(ByVal value As SuperScriptInfo)
            _SUPERSCRIPT = value
        End Set
    End Property
    ''' <summary>
    ''' SUBSCRIPT is the last child element, and XmlSerializer writes the children in declaration
    ''' order after the attributes.
    ''' </summary>
    Private _SUBSCRIPT As SubScriptInfo
    Public Property SUBSCRIPT() As SubScriptInfo
        Get
            Return _SUBSCRIPT
        End Get
        Set(ByVal value As SubScriptInfo)
            _SUBSCRIPT = value
        End Set
    End Property
End Class
''' <summary>
''' Declares no members. XmlSerializer writes it as an empty element and ignores any attributes or
''' children found in the input, reporting them only through its unknown-node events.
''' </summary>
<System.Serializable()> _
Public Class FontIDInfo

End Class
''' <summary>
''' Declares no members, so serialized it is an empty element, and any attributes or child content
''' in the input are ignored.
''' </summary>
<System.Serializable()> _
Public Class RatioInfo

End Class
