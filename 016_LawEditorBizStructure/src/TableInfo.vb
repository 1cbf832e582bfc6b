''' <summary>
''' Maps a table with its rows and cells to XML for XmlSerializer: scalar settings become
''' attributes, and margins, shape objects, rows, cells and paragraph lists become child elements.
''' Every attribute value is a String, kept as read with no parsing or checks. Members marked
''' XmlIgnore are neither written nor read, so after deserialization they stay at their defaults
''' until code sets them. These are the border and char shape lists, Items, the Idx, No and Title
''' fields and TableLevel, plus Type and Before on RowInfo.
''' </summary>
<Serializable()> _
Public Class TableInfo
    '20131023 표 정보 start
    <Xml.Serialization.XmlAttribute("PageBreak")> Public Property PageBreak As String
    <Xml.Serialization.XmlAttribute("RepeatHeader")> Public Property RepeatHeader As String
    <Xml.Serialization.XmlAttribute("RowCount")> Public Property RowCount As String
    <Xml.Serialization.XmlAttribute("ColCount")> Public Property ColCount As String
    <Xml.Serialization.XmlAttribute("CellSpacing")> Public Property CellSpacing As String
    <Xml.Serialization.XmlAttribute("BorderFill")> Public Property BorderFill As String
    ''' <summary>
    ''' Kept out of the XML, so a deserialized table has no BorderFillList or CharShapeList; the
    ''' BorderFill attribute above holds only the string from the file.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property BorderFillList As BorderFillListInfo
    <Xml.Serialization.XmlIgnore()> Public Property CharShapeList As CharShapeListInfo
    '20131023 표 정보 end

    <Xml.Serialization.XmlIgnore()> Public Property Items As List(Of AttachDocumentPart)

    '20131026 법조문 구조화 start
    <Xml.Serialization.XmlIgnore()> Public Property Idx As String
    ''' <summary>
    ''' No and SubNo are Integers defaulting to 0, so 0 cannot tell an unset number from a real 0.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> public Property IdxCont As String
    <Xml.Serialization.XmlIgnore()> public Property No As Integer
    <Xml.Serialization.XmlIgnore()> public Property SubNo As Integer
    <Xml.Serialization.XmlIgnore()> Public Property Title As String
    <Xml.Serialization.XmlIgnore()> Public Property TitleCont As String
    '20131026 법조문 구조화 end
    <Xml.Serialization.XmlIgnore()> Public Property TableLevel As Integer


    ''' <summary>
    ''' SHAPEOBJECT carries its own OUTSIDEMARGIN element, so an outside margin can appear both
    ''' there and directly under the table.
    ''' </summary>
    <Xml.Serialization.XmlElement("SHAPEOBJECT")> Public Property ShapeObject As ShapeObjectInfo

    <Xml.Serialization.XmlElement("INSIDEMARGIN")> Public Property InsideMargin As InSideMarginInfo  '표안쪽 여백

    <Xml.Serialization.XmlElement("OUTSIDEMARGIN")> Public Property OutsideMargin As OutSideMarginInfo '표바깥쪽 여백


    ''' <summary>
    ''' XmlElement on a list writes each row as a repeated ROW element directly under the table,
    ''' with no wrapper element.
    ''' </summary>
    <Xml.Serialization.XmlElement("ROW")> Public Property Rows As List(Of RowInfo)

End Class
<Serializable()> _
Public Class ShapeObjectInfo
    <Xml.Serialization.XmlElement("SIZE")> Public Property Size As WH_Size
    <Xml.Serialization.XmlElement("POSITION")> Public Property positionInfo As PositionInfo
    <Xml.Serialization.XmlElement("OUTSIDEMARGIN")> Public Property OUTSIDEMARGIN As OutSideMarginInfo '표바깥쪽 여백
End Class
<Serializable()> _
Public Class ImageShapeObjectInfo
    <Xml.Serialization.XmlElement("SIZE")> Public Property Size As WH_Size
    <Xml.Serialization.XmlElement("POSITION")> Public Property positionInfo As PositionInfo
End Class
<Serializable()> _
Public Class ImageShapeComponentInfo
    ''' <summary>
    ''' These four are Integers, so a missing attribute yields 0 and a non-numeric one makes
    ''' XmlSerializer fail for the whole document.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("OriWidth")> Public Property OriWidth As Integer
    <Xml.Serialization.XmlAttribute("OriHeight")> Public Property OriHeight As Integer
    <Xml.Serialization.XmlAttribute("CurWidth")> Public Property CurWidth As Integer
    <Xml.Serialization.XmlAttribute("CurHeight")> Public Property CurHeight As Integer
End Class

<Serializable()> _
Public Class OutSideMarginInfo
    ''' <summary>
    ''' Also declares the PageBreak, RepeatHeader, RowCount and ColCount attribute names used on
    ''' TableInfo, so these four can be read from an OUTSIDEMARGIN element too.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("PageBreak")> Public Property PageBreak As String
    <Xml.Serialization.XmlAttribute("RepeatHeader")> Public Property RepeatHeader As String
    <Xml.Serialization.XmlAttribute("RowCount")> Public Property RowCount As String
    <Xml.Serialization.XmlAttribute("ColCount")> Public Property ColCount As String
    <Xml.Serialization.XmlAttribute("Left")> Public Property Left As String
    <Xml.Serialization.XmlAttribute("Right")> Public Property Right As String
    <Xml.Serialization.XmlAttribute("Top")> Public Property Top As String
    <Xml.Serialization.XmlAttribute("Bottom")> Public Property Bottom As String
End Class

<Serializable()> _
Public Class PositionInfo
    ''[중첩 허용] - [글자처럼 취급]
    <Xml.Serialization.XmlElement("AllowOverlap")> Public Property AllowOverlap As Boolean
    ''' <summary>
    ''' As XmlElement Booleans these are child elements holding true or false; a missing element
    ''' leaves False.
    ''' </summary>
    <Xml.Serialization.XmlElement("TreatAsChar")> Public Property TreatAsChar As Boolean
    <Xml.Serialization.XmlElement("HorzAlign")> Public Property HorzAlign As String
    <Xml.Serialization.XmlElement("VertAlign")> Public Property VertAlign As String

End Class

<Serializable()> _
Public Class InSideMarginInfo
    <Xml.Serialization.XmlAttribute("Left")> Public Property Left As String
    <Xml.Serialization.XmlAttribute("Right")> Public Property Right As String
    <Xml.Serialization.XmlAttribute("Top")> Public Property Top As String
    <Xml.Serialization.XmlAttribute("Bottom")> Public Property Bottom As String

End Class

<Serializable()> _
Public Class RowInfo
    <Xml.Serialization.XmlElement("CELL")> Public Property Cells As List(Of CellInfo)

    ''' <summary>
    ''' Excluded from XML, so after deserialization Before is Nothing for every row and any linking
    ''' of rows must be rebuilt in code.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property Type As RowType
    <Xml.Serialization.XmlIgnore()> Public Property Before As RowInfo

End Class
<Serializable()> _
Public Class CellInfo
    ''' <summary>
    ''' The Name property is bound to the XML attribute Left, so Name receives the cell's Left
    ''' value.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("Left")> Public Property Name As String
    <Xml.Serialization.XmlAttribute("ColAddr")> Public Property ColAddr As String
    <Xml.Serialization.XmlAttribute("RowAddr")> Public Property RowAddr As String
    <Xml.Serialization.XmlAttribute("ColSpan")> Public Property ColSpan As String
    <Xml.Serialization.XmlAttribute("RowSpan")> Public Property RowSpan As String
    <Xml.Serialization.XmlAttribute("Width")> Public Property Width As String
    <Xml.Serialization.XmlAttribute("Height")> Public Property Height As String
    <Xml.Serialization.XmlAttribute("Header")> Public Property Header As String
    <Xml.Serialization.XmlAttribute("HasMargin")> Public Property HasMargin As String
    <Xml.Serialization.XmlAttribute("Protect")> Public Property Protect As String
    <Xml.Serialization.XmlAttribute("Editable")> Public Property Editable As String
    <Xml.Serialization.XmlAttribute("Dirty")> Public Property Dirty As String
    <Xml.Serialization.XmlAttribute("BorderFill")> Public Property BorderFill As String

    <Xml.Serialization.XmlElement("CELLMARGIN")> Public Property CellMargin As CellMarginInfo
    ''' <summary>
    ''' PARALIST holds the cell's paragraph content as a ParaListInfo child element.
    ''' </summary>
    <Xml.Serialization.XmlElement("PARALIST")> Public Property ParaList As ParaListInfo

End Class
