' Declares the enums and structures that UtilHwpCtrl uses with the HWP control: caret positions,
' ranges, selection modes, move targets, search options and paragraph, section and page shapes. It
' also holds two private readers that copy a text box's paragraphs into ocx_line_c records.
' _READ_TBOX walks every paragraph of the box's sub-list and finds its start and end positions. It
' then hands each range to _READ_TEXT, which selects the range, collects items through _GET_TEXT,
' clears the selection and maps each item's orgc through _GET_REPL_CODE. Many enums give several
' names the same value, so those names compare equal.
Imports LawEditor.FrameWork.Com.CommonData
Imports AxHWPCONTROLLib
Imports HWPCONTROLLib
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports System.Windows.Forms

Partial Public NotInheritable Class UtilHwpCtrl

    Public Delegate Sub DelegateSaveAs(Of T)(ByVal status As HWPWorkType)

#Region "Enum"

    ''' <summary>
    ''' Values run from 0 to 24; Modify is the same value as SIMPLE_CHANGE (16), while TRANSFERSPLIT
    ''' (23) and TRANSFER_SPLIT (24) are distinct.
    ''' </summary>
    Enum RevsionMarkType
        NONE = 0
        SPACE = 1
        LINE_SEPARATE = 2
        LINE_INSERT = 3
        MEMO_CHANGE = 4
        DELETE = 5
        ATTACH = 6
        CLIPPING = 7
        LINE_LINK = 8
        LINE_ATTACH = 9
        SAW_TOOTH = 10
        THINKING = 11
        PRAISE = 12
        LINE = 13
        SYMBOL = 14
        INSERT = 15
        SIMPLE_CHANGE = 16
        TRANSFER = 17
        RIGHT_MOVE = 18
        HYPER_LINK = 19
        MOVE_LEFT = 20
        MOVE_PART = 21
        LINE_TRANSFER = 22
        TRANSFERSPLIT = 23
        TRANSFER_SPLIT = 24
        Modify = SIMPLE_CHANGE
    End Enum

    ''' <summary>
    ''' Only three values exist: modeReadOnly 0, modeEditMode 1 and modeFormatMode 2. Every other
    ''' name aliases one of them, so ToString on a value may return any alias of that value, not the
    ''' one the caller used.
    ''' </summary>
    Enum OpenModeType
        modeReadOnly
        modeEditMode
        modeFormatMode
        FHWPX_SHADOW = modeReadOnly
        HwpFileOpenModeRead = modeReadOnly
        Open_CT_SHARE_READ = modeReadOnly
        Open_Read_Only = modeReadOnly
        R = modeReadOnly
        [ReadOnly] = modeReadOnly
        READ_ONLY = modeReadOnly
        Read = modeReadOnly
        View = modeReadOnly
        TOpenCur = modeReadOnly
        FILE_OPEN_FORMAT_HWP = modeFormatMode
        ImportFormat = modeFormatMode
        TEMPLATE_TYPE = modeFormatMode
        binary = modeFormatMode
        Edit = modeEditMode
        HwpDoc = modeEditMode
        InitCtrlAppend = modeEditMode
        LOAD = modeEditMode
        NEW_ORG_FILE_DEL = modeEditMode
        Normal = modeEditMode
        Opening = modeEditMode
        REVISION = modeEditMode
        SORO = modeEditMode
        WithOpen = modeEditMode
        fa_AddSave = modeEditMode
        기존파일 = modeEditMode
        임시파일 = modeEditMode
    End Enum

    ''' <summary>
    ''' Only up (1) and down (2) are distinct; BACKWARD is the only alias of up, and every other
    ''' name, including ALL and UpperLimit, equals down.
    ''' </summary>
    Enum SEARCH_DIRECTION
        up = 1
        down = 2
        ALL = down
        AllDoc = down
        DIR_FORWARD = down
        FIND_DOWN = down
        FIND_FROM_NOW = down
        FORWARD = down
        FORWARD_SEARCH = down
        NormalSearch = down
        SEARCH_DOWN = down
        SEARCH_FORWARD = down
        BACKWARD = up
        UpperLimit = down
    End Enum


    ''' <summary>
    ''' Only Top (1) and Bottom (2) are distinct; the names from ALL to scopeAll equal Top and the
    ''' rest equal Bottom.
    ''' </summary>
    Enum SEARCH_SCOPE
        Top = 1
        Bottom = 2
        ALL = Top
        BODY_SCOPE = Top
        CUR_PARA_ONLY = Top
        DOCUMENT = Top
        DOCUMENT_SCOPE = Top
        FIND_ALL = Top
        REGEX_SEARCH = Top
        SCOPE_ALL = Top
        SS_CURRENT_FILE = Top
        scopeAll = Top
        CURRENT_POSITION = Bottom
        CUR_PARAGRAPH = Bottom
        Current = Bottom
        CurrentPosSearch = Bottom
        EXCEPT_FINDING = Bottom
        SEARCH_COUR = Bottom
        SEARCH_SECTION = Bottom
        Sc_finStr = Bottom
        UnderPosition = Bottom
    End Enum

    Enum ToolBarType
        Base = 0
        Type1 = 1
        ExtendAllowTool = Type1
        HWP_TOOLBAR_NONE = Base
        NORMAL = Base
    End Enum


    'HWP_BORDER_TYPE '문단,페이지 테두리
    Enum BORDER_TYPE
        Empty
        Solid
        Dash
        Dot
        DashDot1
        DashDot2
        LongDash
        Circle
        DoubleSlim
        SlimThick
        ThickSlim
        SlimThickSlim
        Wave
        DoubleWave
        Thick3D
        ThickRev3D
        For3D
        Rev3D
    End Enum


    ' 개체 객체에 대한 정의임.
    ' 한컴 표준 엔진 버전 2.50 이상에서 설정되는 종류자이다.

    Enum HWP_OBJT
        ''' <summary>
        ''' Only the codes 2, 3 and 5 have members; any other code has no name here.
        ''' </summary>
        OCX_OBJS_TBL = 2
        OCX_OBJS_TBOX = 3
        OCX_OBJS_GSOx = 5
    End Enum

    Enum MOVE_POS_E

        ''' <summary>
        ''' The implicit members count from 0, which gives moveTopOfFile 2, moveNextLine 20,
        ''' moveStartOfLine 22, moveEndOfLine 23 and moveCurrentCaret 27; adding a member above
        ''' shifts all of these.
        ''' </summary>
        moveMain

        ' Main Text에서 selm_curr에 따라 현리스트, 상위리스트 조정 

        moveCurList

        moveTopOfFile

        moveBottomOfFile
        moveTopOfList
        moveBottomOfList
        moveStartOfPara

        moveEndOfPara

        moveStartOfWord
        moveEndOfWord

        ' 다음 문단 처음 

        moveNextPara

        ' 이전 문단 끝 

        movePrevPara

        ' 다음 캐럳의 pos로 이동 

        moveNextPos

        ' 이전 캐럳의 pos로 이동(pos==NEXT_PARA는 이전 문단의 끝임.) 

        movePrevPos

        ' 다음 캐럳의 pos로 이동 

        moveNextPosEx

        ' 이전 캐럳의 pos로 이동(pos==NEXT_PARA는 이전 문단의 끝임.) 

        movePrevPosEx

        ' 다음 글자 

        moveNextChar

        ' 이전 글자 

        movePrevchar

        ' 다음 단어 

        moveNextWord

        ' 이전 단어 

        movePrevWord

        ' 다음 줄 

        moveNextLine

        ' 이전 줄 

        movePrevLine

        ' 줄의 시작 

        moveStartOfLine

        ' 줄의 끝 

        moveEndOfLine

        ' 상위 리스트로 이동 

        moveParentList

        ' 최상위 리스트로 이동 

        moveTopLevelList

        ' 최하위 리스트로 이동 

        moveRootList

        ' 현 캐럿위치로 이동 

        moveCurrentCaret
        ''' <summary>
        ''' Cell moves are pinned at 100 to 107 and screen moves at 200 and 201, so they keep their
        ''' values even if the implicit block above changes.
        ''' </summary>
        moveLeftOfCell = 100
        moveRightOfCell = 101
        moveUpOfCell = 102
        moveDownOfCell = 103
        moveStartOfCell = 104
        moveEndOfCell = 105
        moveTopOfCell = 106
        moveBottomOfCell = 107
        moveScrPos = 200
        moveScanPos = 201
        ''' <summary>
        ''' moveLineBegin is 22, EMOVE_TEMPLATE_FIELD_END is 3 and moveScurPosRight is 101.
        ''' </summary>
        moveLineBegin = moveStartOfLine
        EMOVE_TEMPLATE_FIELD_END = moveBottomOfFile
        moveScurPosRight = moveRightOfCell
    End Enum

    ''' <summary>
    ''' The file-end moves of MOVE_POS_E under the names some callers use.
    ''' </summary>
    Enum MoveType
        ''' <summary>
        ''' These are 2 and 3, the same numbers as in MOVE_POS_E, so a cast between the two enums
        ''' keeps the meaning.
        ''' </summary>
        TopOfFile = MOVE_POS_E.moveTopOfFile
        BottomOfFile = MOVE_POS_E.moveBottomOfFile
    End Enum

    ''' <summary>
    ''' ShowPaperLayout's view option: 용지기준 is the paper layout, the 25 it documents and defaults to.
    ''' </summary>
    Enum ZOOMSHOWTYPE
        용지기준 = 25
    End Enum

    ''' <summary>
    ''' Where the page number is drawn: 오른쪽위쪽에 is the top right (the control's page-number position code 3).
    ''' </summary>
    Enum PAGE_NUMBER_HALL
        오른쪽위쪽에 = 3
    End Enum

    Enum FieldType
        dataField = 17
        clickField = 18
    End Enum

    Enum INSERT_TEXT_START_POINT_TYPE
        ''' <summary>
        ''' TOP_OF_DOC 2, BOTTOM_OF_DOC 3, NEXT_LINE 20 and END_OF_LINE 23 share their numbers with
        ''' the matching MOVE_POS_E members, while CURRENT_POSITION is -1 and falls outside that
        ''' enum.
        ''' </summary>
        TOP_OF_DOC = 2
        BOTTOM_OF_DOC = 3
        END_OF_LINE = 23
        CURRENT_POSITION = -1
        NEXT_LINE = 20
        MOVE_SCREEN_CURRENT_CARRET = 28
    End Enum


    ''' <summary>
    ''' The kinds GetText returns while scanning: 1 ends the list, 2 and 3 carry text, 4 and 5
    ''' enter and leave a control, and values above 100 are errors.
    ''' </summary>
    Enum TEXT_RETURN_CODE
        FAILURE_OR_END = 0
        START_OF_LIST = 1
        NORMAL_STRING = 2
        NEXT_PARA = 3
        GOIN_CONTROL = 4
        OUT_OF_CONTROL = 5
        START_OF_DOC = 101
        START_OF_OUTLIST = 102
    End Enum

    ''' <summary>
    ''' Style indexes of the document templates; 9 is the plain text style that removeStyle and
    ''' setHwpStyle fall back to.
    ''' </summary>
    Enum ParaStyle
        Text = 9
    End Enum

    Enum AlignType
        ''' <summary>
        ''' Implicit numbering gives Both 0, Left 1, Right 2, Center 3 and Distribute 4; Justify
        ''' equals Both and ALIGN_MAXMUN equals Distribute.
        ''' </summary>
        [Both]
        Left
        Right
        Center
        Distribute
        ALIGN_LEFT = Left
        AlignLeft = Left
        aligLeft = Left
        aligCenter = Center
        aligRight = Right
        Justify = [Both]
        ALIGN_MAXMUN = Distribute
    End Enum


#End Region

#Region "HwpTypeDeclare"

    'IPositionプロパティのための構造体
    Structure ocx_posi_t
        ''' <summary>
        ''' The fields are 64-bit Long, and readers narrow them with CInt, as _READ_TBOX does.
        ''' </summary>
        Dim list As Long
        Dim para As Long
        Dim posi As Long
    End Structure

    ''' <summary>
    ''' A single list and para field pair with begp and endp, so a range lies within one paragraph.
    ''' </summary>
    Structure ocx_rnge_t
        Dim list As Long
        Dim para As Long
        Dim begp As Long
        Dim endp As Long
    End Structure

    ''' <summary>
    ''' Hwpのアクションとパラメータのセットとその他情報をセットにしたもの
    ''' </summary>
    ''' <remarks></remarks>
    Structure ocx_act_t
        Dim hact As HwpAction '한컴 표준 엔진 컨트롤 2.x
        Dim parm As HwpParameterSet

        Dim find_text As String

        ''' <summary>
        ''' Holds a caret position and a selection mode beside the action and its parameter set.
        ''' </summary>
        Dim posi_curr As ocx_posi_t
        Dim selm_curr As HWP_SELM

    End Structure

    ''' <summary>
    ''' The low four bits (SEL_MODE_MASK 15) hold the mode 0 to 4, and SEL_STRICT_MODE 16 is a flag
    ''' above them; for example SEL_TABS Or SEL_STRICT_MODE is 19, and 19 And 15 gives back 3.
    ''' </summary>
    Enum HWP_SELM
        SEL_NONE = 0
        SEL_NORM = 1
        SEL_COLS = 2
        SEL_TABS = 3
        SEL_CTRL = 4
        SEL_MODE_MASK = 15
        SEL_STRICT_MODE = 16
    End Enum


    Structure psParaShape
        Dim LeftMargin As Long
        Dim RightMargin As Long
        Dim Indentation As Long
        Dim PrevSpacing As Long
        Dim NextSpacing As Long
        Dim LineSpacingType As Byte
        Dim LineSpacing As Long
        Dim AlignType As Byte
        Dim BreakLatinWord As Long
        Dim BreakNonLatinWord As Long
        Dim SnapToGrid As Long
        Dim Condense As Long
        Dim WidowOrphan As Long
        Dim KeepWithNext As Long
        Dim KeepLinesTogether As Long
        Dim PagebreakBefore As Long
        Dim TextAlignment As Long
        Dim FontLineHeight As Long
        Dim HeadingType As Long
    End Structure

    Structure psSecDef
        Dim TextDirection As Long
        Dim StartsOn As Long
        Dim LineGrid As Long
        Dim CharGrid As Long
        ' 페이지 정보
        Dim PageDef As psPageDef
        Dim HideEmptyLine As Long
        Dim SpaceBetweenColumns As Long
        Dim TabStop As Long
        Dim FootnoteShape As Long
        Dim EndnoteShape As Long
        Dim HideHeader As Long
        Dim HideFooter As Long
        Dim HideMasterPage As Long
        Dim HideBorder As Long
        Dim HideFill As Long
        Dim HidePageNumPos As Long
        Dim FirstBorder As Long
        Dim FirstFill As Long
        Dim OutlineShape As Long
        Dim PageBorderFillBoth As Long
        Dim PageBorderFillEven As Long
        Dim PageBorderFillOdd As Long
        Dim PageNumber As Long
        Dim FigureNumber As Long
        Dim TableNumber As Long
        Dim EquationNumber As Long
        Dim HWPITID_SECDEF_WONGOJI_FORMAT As Long
        Dim ApplyTo As Long
        Dim ApplyClass As Long
    End Structure

    Structure psPageDef
        Dim PaperWidth As Double
        Dim PaperHeight As Double
        Dim Landscape As Double
        Dim LeftMargin As Double
        Dim RightMargin As Double
        Dim TopMargin As Double
        Dim BottomMargin As Double
        Dim HeaderLen As Double
        Dim FooterLen As Double
        Dim GutterLen As Long
        Dim GutterType As Byte
        Dim ApplyTo As Byte
        Dim ApplyClass As Byte
    End Structure

    Structure psSummaryInfo

        Dim title As String
        Dim Subject As String
        Dim Author As String
        Dim mDate As String
        Dim KeyWords As String
        Dim Comments As String
        Dim CreationTimeLow As Long
        Dim CreationTimeHigh As Long
        Dim ModifiedTimeLow As Long
        Dim ModifiedTimeHigh As Long
        Dim PrintedTimeLow As Long
        Dim PrintedTimeHigh As Long
        Dim LastSavedBy As String
        Dim characters As Integer
        Dim Words As Integer
        Dim Lines As Integer
        Dim Paragraphs As Integer
        Dim Pages As Integer
        Dim CopyPapers As Integer
        Dim Etcetera As Integer

    End Structure

#End Region

#Region "Table읽어들이기 편집기에 삽입"

    ''' <summary>
    ''' Returns True only when at least one non-empty paragraph was read. New lines are appended to
    ''' whatever tbox.line_data already holds.
    ''' </summary>
    Private Function _READ_TBOX(ByVal tbox As ocx_objs_c) As Boolean

        _READ_TBOX = False
        Dim result As Boolean = True
        Dim e As AxHWPCONTROLLib.AxHwpCtrl = AxHwpCtrl1
        Dim l_line As Integer = 0

        ' The variable named list holds the last paragraph index of the box's sub-list, so the
        ' loop below runs from 0 to it inclusive; a result of 0 still reads one paragraph.
        Dim list As Integer = CInt(GET_LAST_PARA(tbox.posi_subl))

        For Para As Integer = CInt(0) To list
            Dim begp As Integer = 0
            Dim wk_posi As ocx_posi_t

            wk_posi.list = tbox.posi_subl
            Dim endp As Integer = CInt(GET_LAST_POSI(tbox.posi_subl, Para))

            ' Moves the caret to offset 0 of the paragraph and reads the position back, so begp
            ' comes from the control instead of being assumed to be 0.
            Call SetPos(CInt(wk_posi.list), Para, 0)
            Call GetPos(wk_posi)
            begp = CInt(wk_posi.posi)

            ' A paragraph whose end equals its start adds no line and does not count towards
            ' l_line.
            If endp <> begp Then
                Dim line_data = New ocx_line_c
                wk_posi.para = Para
                line_data.posi_list = CInt(wk_posi.list)
                line_data.posi_para = CInt(wk_posi.para)
                _READ_TEXT(CInt(wk_posi.list), Para, begp, endp, line_data.data, True)

                ' After the text, a carriage-return item is added at endp to mark the paragraph
                ' end. Its data is set directly and does not pass through _GET_REPL_CODE. wk_posi
                ' is a structure, so its copy in wk_data keeps posi at begp while posi_posi holds
                ' endp.
                If line_data.data.Count > 0 Then
                    Dim wk_data = New ocx_data_c
                    wk_data.orgc = vbCr
                    wk_data.data = vbCr
                    wk_data.posi = wk_posi
                    wk_data.posi_posi = endp
                    line_data.data.Add(wk_data)
                    tbox.line_data.Add(line_data)
                    l_line = l_line + 1
                End If
            End If
        Next

        ' result starts True but is always overwritten here, so only the count of added lines
        ' decides the return value.
        If l_line > 0 Then
            result = True
        Else
            result = False
        End If

        _READ_TBOX = result
    End Function

    ''' <summary>
    ''' Returns True in every path. onyn is passed on to _GET_TEXT unchanged.
    ''' </summary>
    Private Function _READ_TEXT(ByVal list As Integer, ByVal para As Integer, ByVal begp As Integer, ByVal endp As Integer, ByRef save As ArrayList, Optional ByVal onyn As Boolean = False) As Boolean

        _READ_TEXT = False
        Dim result As Boolean = True
        Dim e As AxHWPCONTROLLib.AxHwpCtrl = AxHwpCtrl1

        ' SelectText receives only the paragraph and offsets, so it acts on the list where the
        ' caret already is. _READ_TBOX puts the caret there with SetPos before calling.
        e.SelectText(para, begp, para, endp)
        Call _GET_TEXT(list, para, begp, endp, save, onyn)
        ' The selection stays active while _GET_TEXT reads and is cleared only afterwards. Moving
        ' Cancel earlier would leave nothing selected to read.
        e.Run("Cancel")
        Dim data_data As ocx_data_c

        ' Loops over the whole save list, including items added by earlier calls. Each item's data
        ' is recomputed from its orgc, never from its current data.
        For Each data_data In save
            data_data.data = _GET_REPL_CODE(data_data.orgc)
        Next data_data

        _READ_TEXT = result
    End Function

#End Region


End Class
