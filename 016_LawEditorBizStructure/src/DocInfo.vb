''' <summary>
''' Declares Serializable character and paragraph format classes for XML mapping; most are empty,
''' and the ones with members keep every value as a String bound to an XML attribute. Attribute
''' names are set explicitly and differ from the property names, so LineType reads and writes the
''' attribute Type and LineColor the attribute Color. No value is parsed or range-checked here.
''' </summary>
<Serializable()> _
Public Class CharSpacingInfo
End Class
<Serializable()> _
Public Class RelSizeInfo

End Class
<Serializable()> _
Public Class CharOffSetInfo

End Class
<Serializable()> _
Public Class ItalicInfo

End Class
<Serializable()> _
Public Class BoldInfo

End Class
''' <summary>
''' UnderLineInfo and StrikeoutInfo declare the same three attributes, so their XML has the same
''' shape, but a change to one class does not carry over to the other.
''' </summary>
<Serializable()> _
Public Class UnderLineInfo
    <Xml.Serialization.XmlAttribute("Type")> Public Property LineType As String
    <Xml.Serialization.XmlAttribute("Shape")> Public Property LineShape As String
    <Xml.Serialization.XmlAttribute("Color")> Public Property LineColor As String
End Class
<Serializable()> _
Public Class StrikeoutInfo
    <Xml.Serialization.XmlAttribute("Type")> Public Property LineType As String
    <Xml.Serialization.XmlAttribute("Shape")> Public Property LineShape As String
    <Xml.Serialization.XmlAttribute("Color")> Public Property LineColor As String
End Class
<Serializable()> _
Public Class OutLineInfo
    ''' <summary>
    ''' Only the Type attribute is bound; any other attribute on this element maps to no property.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("Type")> Public Property LineType As String
End Class
<Serializable()> _
Public Class ShadowInfo
    <Xml.Serialization.XmlAttribute("Type")> Public Property LineType As String
    <Xml.Serialization.XmlAttribute("Color")> Public Property LineColor As String
    ''' <summary>
    ''' Offsets and Alpha are strings, so a value such as "50" stays text and a caller must convert
    ''' it before doing arithmetic.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("OffsetX")> Public Property OffsetX As String
    <Xml.Serialization.XmlAttribute("OffsetY")> Public Property OffsetY As String
    <Xml.Serialization.XmlAttribute("Alpha")> Public Property Alpha As String
End Class
<Serializable()> _
Public Class EmbossInfo
End Class
<Serializable()> _
Public Class EngraveInfo
End Class
<Serializable()> _
Public Class SuperScriptInfo
End Class
<Serializable()> _
Public Class SubScriptInfo

End Class
<Serializable()> _
Public Class TabDeOutfListInfo

End Class
<Serializable()> _
Public Class TabDefInfo

End Class
<Serializable()> _
Public Class NumberingListInfo

End Class
<Serializable()> _
Public Class NumberingInfo

End Class
<Serializable()> _
Public Class ParaHeadInfo

End Class
<Serializable()> _
Public Class BulletListInfo


End Class


<Serializable()> _
Public Class ParaShapeListInfo
End Class

<Serializable()> _
Public Class ParaShapeInfo
End Class
<Serializable()> _
Public Class ParaMarginInfo
End Class
<Serializable()> _
Public Class ParaBorderInfo


End Class
<Serializable()> _
Public Class StyleListInfo
End Class
<Serializable()> _
Public Class StyleInfo
End Class
<Serializable()> _
Public Class MemoShapeListInfo

End Class
<Serializable()> _
Public Class CompatibleDocumentInfo

End Class
<Serializable()> _
Public Class LayoutCompatibilityInfo

End Class
