' Holds the data model for a word-processor document read from XML and for the law text built from
' it. The first group of classes maps paragraphs, text runs, tables, pictures and drawn shapes
' onto XML elements and attributes through XmlSerializer. Drawn text nests recursively: a
' paragraph's run holds a RECTANGLE, which holds DRAWINGOBJECT, then DRAWTEXT, then PARALIST,
' whose P elements are paragraphs again. The later classes carry the parsed law parts and revision
' groups, and write the main content back out as an XML string. They also compare candidate parts
' by score and compare diff results by revision type, area and word changes.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Margins are kept as the raw attribute text, with no parsing or unit conversion, so a value
''' round-trips exactly as read.
''' </summary>
<Serializable()> _
Public Class CellMarginInfo
    Private _Left As String
    <XmlAttribute("Left")> _
    Public Property Left() As String
        Get
            Return _Left
        End Get
        Set(ByVal value As String)
            _Left = value
        End Set
    End Property
    Private _Right As String
    <XmlAttribute("Right")> _
    Public Property Right() As String
        Get
            Return _Right
        End Get
        Set(ByVal value As String)
            _Right = value
        End Set
    End Property
    Private _Top As String
    <XmlAttribute("Top")> _
    Public Property Top() As String
        Get
            Return _Top
        End Get
        Set(ByVal value As String)
            _Top = value
        End Set
    End Property
    Private _Bottom As String
    <XmlAttribute("Bottom")> _
    Public Property Bottom() As String
        Get
            Return _Bottom
        End Get
        Set(ByVal value As String)
            _Bottom = value
        End Set
    End Property
End Class
''' <summary>
''' A paragraph list reached from DrawTextInfo.ParaList, which is how text inside a drawn shape
''' returns to the same paragraph, run and shape classes used at the top level.
''' </summary>
<Serializable()> _
Public Class ParaListInfo

    Private _LineWrap As String
    <XmlAttribute("LineWrap")> _
    Public Property LineWrap() As String
        Get
            Return _LineWrap
        End Get
        Set(ByVal value As String)
            _LineWrap = value
        End Set
    End Property
    Private _LinkListID As String
    <XmlAttribute("LinkListID")> _
    Public Property LinkListID() As String
        Get
            Return _LinkListID
        End Get
        Set(ByVal value As String)
            _LinkListID = value
        End Set
    End Property
    Private _LinkListIDNext As String

    <XmlAttribute("LinkListIDNext")> _
    Public Property LinkListIDNext() As String
        Get
            Return _LinkListIDNext
        End Get
        Set(ByVal value As String)
            _LinkListIDNext = value
        End Set
    End Property


    Private _TextDirection As String
    <XmlAttribute("TextDirection")> _
    Public Property TextDirection() As String
        Get
            Return _TextDirection
        End Get
        Set(ByVal value As String)
            _TextDirection = value
        End Set
    End Property
    Private _VertAlign As String
    <XmlAttribute("VertAlign")> _
    Public Property VertAlign() As String
        Get
            Return _VertAlign
        End Get
        Set(ByVal value As String)
            _VertAlign = value
        End Set
    End Property

    Private _Paras As List(Of ParaInfo)
    ''' <summary>
    ''' Marking the list with XmlElement makes each paragraph a repeated P child placed directly
    ''' under this element, with no wrapper element around the list.
    ''' </summary>
    <XmlElement("P")> _
    Public Property Paras() As List(Of ParaInfo)
        Get
            Return _Paras
        End Get
        Set(ByVal value As List(Of ParaInfo))
            _Paras = value
        End Set
    End Property
End Class
''' <summary>
''' One paragraph: its shape and style attributes, its TEXT runs, and a position that is never
''' serialized.
''' </summary>
<Serializable()> _
Public Class ParaInfo

    Private _ParaShape As String
    <XmlAttribute("ParaShape")> _
    Public Property ParaShape() As String
        Get
            Return _ParaShape
        End Get
        Set(ByVal value As String)
            _ParaShape = value
        End Set
    End Property
    Private _Style As String
    <XmlAttribute("Style")> _
    Public Property Style() As String
        Get
            Return _Style
        End Get
        Set(ByVal value As String)
            _Style = value
        End Set
    End Property
    Private _InstId As String
    <XmlAttribute("InstId")> _
    Public Property InstId() As String
        Get
            Return _InstId
        End Get
        Set(ByVal value As String)
            _InstId = value
        End Set
    End Property

    Private _PageBreak As String
    <XmlAttribute("PageBreak")> _
    Public Property PageBreak() As String
        Get
            Return _PageBreak
        End Get
        Set(ByVal value As String)
            _PageBreak = value
        End Set
    End Property
    Private _ColumnBreak As String
    <XmlAttribute("ColumnBreak")> _
    Public Property ColumnBreak() As String
        Get
            Return _ColumnBreak
        End Get
        Set(ByVal value As String)
            _ColumnBreak = value
        End Set
    End Property
    Private _Texts As List(Of TextInfo)
    ''' <summary>
    ''' Each run is a repeated TEXT child; ToString reads only the CHAR strings inside these runs.
    ''' </summary>
    <XmlElement("TEXT")> _
    Public Property Texts() As List(Of TextInfo)
        Get
            Return _Texts
        End Get
        Set(ByVal value As List(Of TextInfo))
            _Texts = value
        End Set
    End Property

    Private _PositionInfo As New HwpCtrlPos
    ''' <summary>
    ''' XmlIgnore keeps the position out of both writing and reading. The field initializer runs
    ''' when XmlSerializer constructs the object, so a deserialized paragraph holds a new default
    ''' HwpCtrlPos until a caller assigns one.
    ''' </summary>
    <XmlIgnore()> _
    Public Property PositionInfo() As HwpCtrlPos
        Get
            Return _PositionInfo
        End Get
        Set(ByVal value As HwpCtrlPos)
            _PositionInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Concatenates every CHAR string of every run in order, skipping runs whose Contents is
    ''' Nothing. Tables, pictures and rectangles add no text, so runs ["제", "1조"] and [table only]
    ''' give "제1조".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim contents As String = ""
        ' Texts is iterated directly, so a paragraph whose TEXT list was never assigned throws
        ' here instead of returning empty text.
        For Each info As TextInfo In Texts
            If info.Contents IsNot Nothing Then
                For Each rstr As String In info.Contents
                    contents += rstr
                Next
            End If
        Next
        Return contents
    End Function
End Class
''' <summary>
''' One character-shape run; within a run, any of a table, a picture, character strings and
''' rectangles may be set.
''' </summary>
<Serializable()> _
Public Class TextInfo
    Private _CharShape As String
    <XmlAttribute("CharShape")> _
    Public Property CharShape() As String
        Get
            Return _CharShape
        End Get
        Set(ByVal value As String)
            _CharShape = value
        End Set
    End Property

    Private _Table As TableInfo
    <XmlElement("TABLE")> _
    Public Property Table() As TableInfo
        Get
            Return _Table
        End Get
        Set(ByVal value As TableInfo)
            _Table = value
        End Set
    End Property


    Private _PictureInfo As PictureInfo
    <XmlElement("PICTURE")> _
    Public Property PictureInfo() As PictureInfo
        Get
            Return _PictureInfo
        End Get
        Set(ByVal value As PictureInfo)
            _PictureInfo = value
        End Set
    End Property
    Private _Contents As List(Of String)
    ''' <summary>
    ''' Each CHAR element becomes one string in order, and ParaInfo.ToString joins them without any
    ''' separator.
    ''' </summary>
    <XmlElement("CHAR")> _
    Public Property Contents() As List(Of String)
        Get
            Return _Contents
        End Get
        Set(ByVal value As List(Of String))
            _Contents = value
        End Set
    End Property


    Private _Rectangles As List(Of RectangleInfo)
    ''' <summary>
    ''' Rectangles are repeated RECTANGLE children, each of which can carry its own drawn paragraph
    ''' list.
    ''' </summary>
    <XmlElement("RECTANGLE")> _
    Public Property Rectangles() As List(Of RectangleInfo)
        Get
            Return _Rectangles
        End Get
        Set(ByVal value As List(Of RectangleInfo))
            _Rectangles = value
        End Set
    End Property
End Class
''' <summary>
''' Pairs the shape object with the drawing object whose DRAWTEXT holds the shape's nested
''' paragraphs.
''' </summary>
<Serializable()> _
Public Class RectangleInfo

    Private _ShapeObject As ShapeObjectInfo
    <XmlElement("SHAPEOBJECT")> _
    Public Property ShapeObject() As ShapeObjectInfo
        Get
            Return _ShapeObject
        End Get
        Set(ByVal value As ShapeObjectInfo)
            _ShapeObject = value
        End Set
    End Property
    Private _DrawingObject As DrawingObjectInfo
    <XmlElement("DRAWINGOBJECT")> _
     Public Property DrawingObject() As DrawingObjectInfo
        Get
            Return _DrawingObject
        End Get
        Set(ByVal value As DrawingObjectInfo)
            _DrawingObject = value
        End Set
    End Property

End Class
<Serializable()> _
Public Class PictureInfo
    Private _Reverse As String = ""
    <XmlAttribute("Reverse")> _
    Public Property Reverse() As String
        Get
            Return _Reverse
        End Get
        Set(ByVal value As String)
            _Reverse = value
        End Set
    End Property

    Private _ShapeObject As ImageShapeObjectInfo
    <XmlElement("SHAPEOBJECT")> _
    Public Property ShapeObject() As ImageShapeObjectInfo
        Get
            Return _ShapeObject
        End Get
        Set(ByVal value As ImageShapeObjectInfo)
            _ShapeObject = value
        End Set
    End Property

    Private _ShapeComponent As ImageShapeComponentInfo
    <XmlElement("SHAPECOMPONENT")> _
    Public Property ShapeComponent() As ImageShapeComponentInfo
        Get
            Return _ShapeComponent
        End Get
        Set(ByVal value As ImageShapeComponentInfo)
            _ShapeComponent = value
        End Set
    End Property


    Private _Image As Image
    <XmlElement("IMAGE")> _
    Public Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal value As Image)
            _Image = value
        End Set
    End Property
End Class
''' <summary>
''' The picture's IMAGE element; BinItem is kept as the attribute text read from the document.
''' </summary>
<Serializable()> _
Public Class Image
    Private _BinItem As String
    <XmlAttribute("BinItem")> _
    Public Property BinItem() As String
        Get
            Return _BinItem
        End Get
        Set(ByVal value As String)
            _BinItem = value
        End Set
    End Property

End Class
''' <summary>
''' Sizes and the RelTo attributes are plain strings taken from the XML, with no parsing.
''' </summary>
<Serializable()> _
Public Class WH_Size
    Private _Width As String
    <XmlAttribute("Width")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal value As String)
            _Width = value
        End Set
    End Property
    Private _HeightRelTo As String
    <XmlAttribute("HeightRelTo")> _
    Public Property HeightRelTo() As String
        Get
            Return _HeightRelTo
        End Get
        Set(ByVal value As String)
            _HeightRelTo = value
        End Set
    End Property
    Private _Height As String
    <XmlAttribute("Height")> _
    Public Property Height() As String
        Get
            Return _Height
        End Get
        Set(ByVal value As String)
            _Height = value
        End Set
    End Property
    Private _WidthRelTo As String
    <XmlAttribute("WidthRelTo")> _
    Public Property WidthRelTo() As String
        Get
            Return _WidthRelTo
        End Get
        Set(ByVal value As String)
            _WidthRelTo = value
        End Set
    End Property
End Class
''' <summary>
''' The middle step of the nesting path, where a rectangle's DRAWINGOBJECT leads to its DRAWTEXT.
''' </summary>
<Serializable()> _
Public Class DrawingObjectInfo
    Private _DrawText As DrawTextInfo
    <XmlElement("DRAWTEXT")> _
    Public Property DrawText() As DrawTextInfo
        Get
            Return _DrawText
        End Get
        Set(ByVal value As DrawTextInfo)
            _DrawText = value
        End Set
    End Property

End Class
<Serializable()> _
Public Class DrawTextInfo
    Private _ParaList As ParaListInfo
    <XmlElement("PARALIST")> _
    Public Property ParaList() As ParaListInfo
        Get
            Return _ParaList
        End Get
        Set(ByVal value As ParaListInfo)
            _ParaList = value
        End Set
    End Property

End Class
<Serializable()> _
Public Class Tail


End Class
<Serializable()> _
Public Class ScriptCode


End Class
<Serializable()> _
Public Class ScriptHeader

End Class
<Serializable()> _
Public Class ScriptSource

End Class
''' <summary>
''' 처리할 항목에 대한 클래스
''' </summary>
''' <remarks></remarks>
Public Class LawItem
    ''' <summary>
    ''' A work item: its detail type, a URL and a string payload, all set and read by callers with
    ''' no checks here.
    ''' </summary>
    Private _ItemType As LawWorkDetType
    Public Property ItemType() As LawWorkDetType
        Get
            Return _ItemType
        End Get
        Set(ByVal value As LawWorkDetType)
            _ItemType = value
        End Set
    End Property
    Private _Url As String
    Public Property Url() As String
        Get
            Return _Url
        End Get
        Set(ByVal value As String)
            _Url = value
        End Set
    End Property
    Private _SData As String
    Public Property SData() As String
        Get
            Return _SData
        End Get
        Set(ByVal value As String)
            _SData = value
        End Set
    End Property
End Class
''' <summary>
''' Per-law context: original and modified parts, parts without a revision section, the revision
''' type, revision command groups, user intents and comparison results.
''' </summary>
<Serializable()> _
Public Class bodyContextData

    Private _OriginalPart As bodyPartContexts
    ''' <summary>
    ''' 원문부인 경우의 원문 메타데이터
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OriginalPart() As bodyPartContexts
        Get
            Return _OriginalPart
        End Get
        Set(ByVal value As bodyPartContexts)
            _OriginalPart = value
        End Set
    End Property

    Private _ModifiedPart As bodyPartContexts

    ''' <summary>
    ''' 미부분일 경우의 시행 관리번호
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ModifiedPart() As bodyPartContexts
        Get
            Return _ModifiedPart
        End Get
        Set(ByVal value As bodyPartContexts)
            _ModifiedPart = value
        End Set
    End Property

    Private _OmitModifiedLaw As List(Of LawPart)

    ''' <summary>
    ''' 개정문 부분 없는 법령 (전문, 별표 , 부칙, 서식)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OmitModifiedLaw() As List(Of LawPart)
        Get
            Return _OmitModifiedLaw
        End Get
        Set(ByVal value As List(Of LawPart))
            _OmitModifiedLaw = value
        End Set
    End Property

    Private _RevType As LawRevType

    Public Property RevType() As LawRevType
        Get
            Return _RevType
        End Get
        Set(ByVal value As LawRevType)
            _RevType = value
        End Set
    End Property

    Private _Url As String

    Public Property Url() As String
        Get
            Return _Url
        End Get
        Set(ByVal value As String)
            _Url = value
        End Set
    End Property

    Private _m_rev_grp_list As List(Of RevCommandGroup)


    Public Property m_rev_grp_list() As List(Of RevCommandGroup)
        Get
            Return _m_rev_grp_list
        End Get
        Set(ByVal value As List(Of RevCommandGroup))
            _m_rev_grp_list = value
        End Set
    End Property


    Private _UserIntents As UserIntentDefinedData


    Public Property UserIntents() As UserIntentDefinedData
        Get
            Return _UserIntents
        End Get
        Set(ByVal value As UserIntentDefinedData)
            _UserIntents = value
        End Set
    End Property

    Private _RevisionCompareList As List(Of RevCompInfo)
    Public Property RevisionCompareList() As List(Of RevCompInfo)
        Get
            Return _RevisionCompareList
        End Get
        Set(ByVal value As List(Of RevCompInfo))
            _RevisionCompareList = value
        End Set
    End Property


    ''' <summary>
    ''' MemberwiseClone copies only the field references, so the copy shares the same parts and
    ''' lists with the original, and changes to a list show through both objects.
    ''' </summary>
    Public Function ShallowCopy() As bodyContextData
        Return CType(Me.MemberwiseClone(), bodyContextData)
    End Function
    ''' <summary>
    ''' 현재법령에서 DB에 insert 해야될 반복 횟수
    ''' </summary>
    Public ReadOnly Property getProgressTotCnt() As Integer
        Get
            ' Counts each individual item inside each revision group, then adds one per group, so
            ' groups holding 3 and 2 items give 3 + 2 + 2 = 7. m_rev_grp_list must be set, or this
            ' throws.
            Dim tot_cnt As Integer = 0
            For i As Integer = 0 To m_rev_grp_list.Count - 1
                tot_cnt = tot_cnt + m_rev_grp_list(i).m_revl_indi_list.Count
            Next
            ' The extra count per group stands for the group row itself, alongside its items.
            tot_cnt = tot_cnt + m_rev_grp_list.Count
            Return tot_cnt
        End Get
    End Property

End Class
''' <summary>
''' The title, the leading part and the list of parts for one side of the law text, either original
''' or modified.
''' </summary>
<Serializable()> _
Public Class bodyPartContexts
    Implements System.ICloneable

    Private _LawTitle As LawPart
    ''' <summary>
    ''' 법령 제목
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LawTitle() As LawPart
        Get
            Return _LawTitle
        End Get
        Set(ByVal value As LawPart)
            _LawTitle = value
        End Set
    End Property


    Private _PreLaw As LawPart
    ''' <summary>
    ''' 본문 앞부분
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PreLaw() As LawPart
        Get
            Return _PreLaw
        End Get
        Set(ByVal value As LawPart)
            _PreLaw = value
        End Set
    End Property

    Private _PartLawList As List(Of LawPart)
    ''' <summary>
    ''' 부분 리스트
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PartLawList() As List(Of LawPart)
        Get
            Return _PartLawList
        End Get
        Set(ByVal value As List(Of LawPart))
            _PartLawList = value
        End Set
    End Property

    ''' <summary>
    ''' Shallow clone, so the title, the leading part and PartLawList are shared with the source,
    ''' not duplicated.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' Builds the LawMainCont XML by plain string concatenation, putting a CRLF before each tag.
    ''' The LawPart.toXml output of the title, the leading part and the selected parts is inserted
    ''' as returned.
    ''' </summary>
    Public Function toXml() As String
        Dim rstr As String = ""
        Dim xml As String = ""

        xml = ""

        xml += vbCrLf & "<LawMainCont>"
        xml += vbCrLf & "<LawTitle>"
        ' A null title or leading part still writes its empty open and close tags, so the output
        ' always has all three section elements.
        If Me.LawTitle IsNot Nothing Then
            xml += Me.LawTitle.toXml
        End If
        xml += vbCrLf & "</LawTitle>"
        xml += vbCrLf & "<PreLaw>"
        If Me.PreLaw IsNot Nothing Then
            xml += Me.PreLaw.toXml
        End If
        xml += vbCrLf & "</PreLaw>"
        xml += vbCrLf & "<PartLawList>"
        ' PartLawList is iterated without a null check, so it must be assigned before toXml is
        ' called.
        For Each li As LawPart In Me.PartLawList
            ' Writes a part when it has no m_pppp_lawi, or when it is an index-code context with
            ' m_indx_type from 7 to 10 inclusive. For example, an index part of type 8 with a
            ' parent is written, and one of type 11 with a parent is skipped.
            If li.m_pppp_lawi Is Nothing OrElse (li.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso li.m_indx_type < 11 AndAlso li.m_indx_type >= 7) Then
                xml += li.toXml
            End If
        Next
        xml += vbCrLf & "</PartLawList>"
        xml += vbCrLf & "</LawMainCont>"

        rstr = xml

        Return rstr
    End Function
End Class
''' <summary>
''' A piece of law text with its NoSymbolType classification.
''' </summary>
<Serializable()> _
Public Class LawCont
    Private _Cont As String
    Public Property Cont() As String
        Get
            Return _Cont
        End Get
        Set(ByVal value As String)
            _Cont = value
        End Set
    End Property

    Private _Type As LawCommonCd.NoSymbolType
    Public Property Type() As LawCommonCd.NoSymbolType
        Get
            Return _Type
        End Get
        Set(ByVal value As LawCommonCd.NoSymbolType)
            _Type = value
        End Set
    End Property

End Class
Public Class DiffPartCompare
    Implements IEquatable(Of DiffPartCompare), IComparable(Of DiffPartCompare)
    ''' <summary>
    ''' A candidate part paired with the match rate and distance that CompareTo uses to rank it.
    ''' </summary>
    Private _m_comp_lawi As LawPart
    ''' <summary>
    ''' 미교 대상이 된 부분
    ''' </summary>
    Public Property m_comp_lawi() As LawPart
        Get
            Return _m_comp_lawi
        End Get
        Set(ByVal value As LawPart)
            _m_comp_lawi = value
        End Set
    End Property

    ''' <summary>
    ''' An instance whose rate is never set scores -1000 minus 5 per unit of distance in CompareTo,
    ''' so it sorts after any candidate with a higher score.
    ''' </summary>
    Private _m_accur_rate As Double = -1000
    ''' <summary>
    ''' 이 부분에 대한 정확률
    ''' 교차대조 시 사용
    ''' </summary>
    Public Property m_accur_rate() As Double
        Get
            Return _m_accur_rate
        End Get
        Set(ByVal value As Double)
            _m_accur_rate = value
        End Set
    End Property

    Private _distance As Integer = 0
    Public Property distance() As Integer
        Get
            Return _distance
        End Get
        Set(ByVal value As Integer)
            _distance = value
        End Set
    End Property

    ''' <summary>
    ''' Equality looks only at m_accur_rate. Two instances with equal rates are equal even when
    ''' their distance or compared part differ, and Nothing is never equal.
    ''' </summary>
    Public Function Equals(ByVal comp As DiffPartCompare) As Boolean Implements System.IEquatable(Of LawEditor.Biz.Structure.DiffPartCompare).Equals
        If comp Is Nothing Then
            Return False
        Else

            If Me.m_accur_rate = comp.m_accur_rate Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Function CompareTo(ByVal comp As DiffPartCompare) As Integer Implements System.IComparable(Of LawEditor.Biz.Structure.DiffPartCompare).CompareTo
        ' Score is m_accur_rate minus 5 per unit of distance, and the result is comp's score
        ' minus Me's score. For example, Me with rate 80 and distance 2 scores 70, and comp
        ' with rate 60 and distance 0 scores 60. The difference is 60 - 70 = -10, so Me comes
        ' first when sorted. Only the sign of the difference is returned. A comp of Nothing
        ' throws here.
        Return Math.Sign(comp.m_accur_rate - comp.distance * 5 - (Me.m_accur_rate - Me.distance * 5))
    End Function

End Class
''' <summary>
''' Revision type, changed area, a used flag, an index description and word-level changes for one
''' diff result.
''' </summary>
<Serializable()> _
Public Class DiffProps
    Private _m_rev_type As LawRevPartType
    Public Property m_rev_type() As LawRevPartType
        Get
            Return _m_rev_type
        End Get
        Set(ByVal value As LawRevPartType)
            _m_rev_type = value
        End Set
    End Property

    Private _diffArea As LawRevPartArea
    Public Property diffArea() As LawRevPartArea
        Get
            Return _diffArea
        End Get
        Set(ByVal value As LawRevPartArea)
            _diffArea = value
        End Set
    End Property

    Private _isUsed As Boolean = False
    Public Property isUsed() As Boolean
        Get
            Return _isUsed
        End Get
        Set(ByVal value As Boolean)
            _isUsed = value
        End Set
    End Property

    Private _refIndexDesc As String = ""
    Public Property refIndexDesc() As String
        Get
            Return _refIndexDesc
        End Get
        Set(ByVal value As String)
            _refIndexDesc = value
        End Set
    End Property

    Private _wordChangeList As List(Of WordChanges)
    Public Property wordChangeList() As List(Of WordChanges)
        Get
            Return _wordChangeList
        End Get
        Set(ByVal value As List(Of WordChanges))
            _wordChangeList = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the revision type and area match. In that case, if both word lists are
    ''' set, non-empty and of equal length, every pair at the same index must also match on
    ''' m_is_frhd, m_curr_data and m_revv_data. diff_prop must not be Nothing.
    ''' </summary>
    Public Function sameAs(ByVal diff_prop As DiffProps) As Boolean
        Dim isAllMatch As Boolean = False
        If Me.m_rev_type = diff_prop.m_rev_type AndAlso Me.diffArea = diff_prop.diffArea Then
            isAllMatch = True
            ' If either list is Nothing, this list is empty, or the counts differ, the word lists
            ' are not compared at all, so type and area alone decide and the result stays True.
            If Me.wordChangeList IsNot Nothing AndAlso diff_prop.wordChangeList IsNot Nothing AndAlso Me.wordChangeList.Count > 0 AndAlso Me.wordChangeList.Count = diff_prop.wordChangeList.Count Then
                For i As Integer = 0 To Me.wordChangeList.Count - 1
                    Dim word_orig As WordChanges = Me.wordChangeList.Item(i)
                    Dim word_revv As WordChanges = diff_prop.wordChangeList(i)

                    ' Pairs are compared by position, so the same changes in a different order
                    ' give False. Any mismatch stops the loop at once.
                    If word_orig.m_is_frhd = word_revv.m_is_frhd Then
                        If word_orig.m_curr_data <> word_revv.m_curr_data OrElse word_orig.m_revv_data <> word_revv.m_revv_data Then
                            isAllMatch = False : Exit For
                        End If
                    Else
                        isAllMatch = False : Exit For
                    End If
                Next
            End If
        End If
        Return isAllMatch
    End Function
End Class
