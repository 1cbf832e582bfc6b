' Holds the in-memory state of one law being edited: document-level metadata, a list of sub
' records of type BODY, AD, AT or FM, and the HWP payloads each sub keeps for each work step.
' LawViewMainLawData owns a list of LawViewMainLawDataSub, and each sub owns a dictionary from
' LawWorkDetType to LawViewHwpData. Most metadata setters raise LawFileModify only when the value
' really changes, so that flag tracks unsaved edits. LawViewLawSubUtil passes the whole object
' plus an effective-date string to a helper chosen by sub type. Dispose cascades from the main
' object into every sub, while Clone and ShallowCopy use MemberwiseClone, so copies share lists,
' dictionaries and nested objects with their source.
Imports LawEditor.FrameWork.Com

''' <summary>
''' 법률정보에 대한 표, 별표 데이터를 관리하는 Object
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawViewHwpData
    ''' <summary>
    ''' Has no initializer, unlike the variants below it, so it is Nothing after the parameterless
    ''' constructor. The three-argument constructor sets it and copies the same string into
    ''' HwpDataORG.
    ''' </summary>
    Public Property HwpData As String
    ''' <summary>
    ''' These variants start as "" and are never filled inside this class. Only callers set them, so
    ''' an untouched object reports empty text here rather than Nothing.
    ''' </summary>
    Public Property HwpData_gov As String = ""
    Public Property HwpData_assG As String = ""
    Public Property HwpData_assC As String = ""
    Public Property HwpData_cou As String = ""

    ''' <summary>
    ''' Receives the constructor's HwpData argument once. Nothing in this class refreshes it when
    ''' HwpData is reassigned later, so it keeps the starting content while HwpData changes.
    ''' </summary>
    Public Property HwpDataORG As String
    Public Property HwpDataTest As String
    Public Property LawViewDataFileType As LawViewDataFileType

    Public Property LawViewHwpDataWebUrl As String

    ''' <summary>
    ''' Defaults to False and is not changed anywhere in this class. It is separate from
    ''' LawViewMainLawData.LawFileModify and does not feed it.
    ''' </summary>
    Public Property Modify As Boolean

    ''' <summary>
    ''' The four position integers start at 0 and are only ever assigned by callers. A zero here can
    ''' mean either "not set" or a real position of zero.
    ''' </summary>
    Public Property HwpOriginalList As Integer ''hwpdata 개정조문검색시 원조문 List
    Public Property HwpOriginalPara As Integer ''hwpdata 개정조문검색시 원조문 Para
    Public Property HwpOriginalPos As Integer ''hwpdata 개정조문검색시 원조문 Pos
    Public Property HwpoOriginalVertPos As Integer ''hwpdata 개정조문검색시 원조문 VertPos

    ''' <summary>
    ''' Leaves every String member without an initializer at Nothing and LawViewDataFileType at its
    ''' enum default. Callers that use this constructor must fill HwpData themselves.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The normal constructor. HwpDataORG takes the same reference as HwpData, so both read equal
    ''' until HwpData is replaced.
    ''' </summary>
    Public Sub New(ByVal HwpData As String, ByVal LawViewDataFileType As LawViewDataFileType, ByVal LawViewHwpDataWebUrl As String)
        Me.HwpData = HwpData
        Me.LawViewDataFileType = LawViewDataFileType
        Me.HwpDataORG = HwpData
        Me.LawViewHwpDataWebUrl = LawViewHwpDataWebUrl

    End Sub

    ''' <summary>
    ''' MemberwiseClone copies each field. Every field here is a String, Integer, Boolean or enum,
    ''' so assigning a property on the copy never changes the original.
    ''' </summary>
    Public Function ShallowCopy() As LawViewHwpData
        ShallowCopy = DirectCast(Me.MemberwiseClone, LawViewHwpData)
    End Function
End Class

''' <summary>
''' 메인/개정 법률정보를 관리하는 Object
''' 실제 화면에 디스플레이 되는 정보가 아님.
''' </summary>
''' <remarks> Me.LawView
''' 서브 개념
''' LawView.LawSub
''' 첫번째 화면일 경우 : 본문,개정문 : 
''' 첫번째 화면일 경우 : 별표
''' 첫번째 화면일 경우 : 서식 
''' </remarks>
<Serializable()> _
Public Class LawViewMainLawData
    Implements IDisposable
    Implements ICloneable

    '1. 법령
    '2. 개정
    '3. 별표
    '4. 서식

    '1.법령공통사항--------------------------
    Private _LawLSID As String = ""
    ''' <summary>
    ''' String fields start as "" so that the equality check in each setter has a defined baseline.
    ''' VB's = also treats Nothing as equal to "". As a result, assigning either "" or Nothing to a
    ''' fresh object returns early and leaves LawFileModify False.
    ''' </summary>
    Private _LawLSISeq As String = ""
    Private _LawName As String = ""
    ''' <summary>
    ''' The enum fields start at their zero value. Assigning that same zero value later counts as no
    ''' change and does not mark the file modified.
    ''' </summary>
    Private _LawTopType As LawTopType
    Private _LawType As LawType
    Private _LawRevType As LawRevType
    Private _LawANCDate As String = ""
    Private _LawANCScheduleDate As String = ""
    Private _LawEFScheduleDate As String = ""
    Private _LawEFDate As String = ""

    Private _LawANCNO As String = ""
    Private _LawCPTOFINM As String = ""
    Private _LawOMRangeItems As String = ""
    ''' <summary>
    ''' title 생성유무
    ''' </summary>
    ''' <remarks></remarks>
    Private _TitleCreateChecked As Boolean = False
    ''' <summary>
    ''' Title HWP content. Its setter marks the file modified, but _TitleCreateChecked above has no
    ''' property in this class that reads or writes it.
    ''' </summary>
    Private _LawContentTitleHwpData As String = ""


    ''' <summary>
    ''' 별표/서식 저장해서 넣어준다.
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawATLastKey As String = ""
    ''' <summary>
    ''' These last-key strings have setters that skip equal values. Unlike most metadata, though,
    ''' changing them does not set LawFileModify.
    ''' </summary>
    Private _LawFMLastKey As String = ""

    Private _LawLawTypeEtcName As String = ""


    ''' <summary>
    ''' Backs LawIsExec, which TabeobIsPGWork reads directly. Its setter does mark the file
    ''' modified.
    ''' </summary>
    Private _LawIsExec As Boolean = False

    '''<summary>
    ''' 2011-07-26 법령 '법률 종류' 변경시 2006법령 불러오기로 진행되게끔 하기위해 체크
    ''' 2011-07-28 기존 유지
    '''</summary>
    Private _NewLwType As String = ""
    ''' <summary>
    ''' Flag with a plain setter. Changing it never touches LawFileModify.
    ''' </summary>
    Private _LawontentReset As Boolean = False

    ''' <summary>
    ''' 실행시 명령 라인을 저장한다.
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawCommandLine As LawViewDataServerInfo

    ''' <summary>
    ''' Plain flag with no side effects on other members.
    ''' </summary>
    Private _isTabeob As Boolean
    ''' <summary>
    ''' Normally derived from LawCommandLine: assigning a non-Nothing command line sets it True, and
    ''' assigning Nothing sets it False. The public IsServerExec setter can still override it
    ''' afterwards.
    ''' </summary>
    Private _IsServerExec As Boolean = False

    '2.개정문 ----같이 사용----------
    Private _LawSelectEFDate As String
    ''' <summary>
    ''' Initialised from the literal 0, meaning the enum member whose value is zero.
    ''' </summary>
    Private _LawContentPlanType As LawContentPlanType = 0

    Private _IsExam As Boolean = False
    Private _IsKlawDowload As Boolean = True
    Private _IsHwpServerSaved As Boolean = False

    ''' <summary>
    ''' Initialised from the literal 1, meaning the STYLE_TYPE member whose value is 1.
    ''' </summary>
    Private _BodyStyleType As STYLE_TYPE = 1

    ''' <summary>
    ''' A class-level Dim is Private in VB, so this field has the same access as its neighbours.
    ''' </summary>
    Dim _LawFilePath As String
    ''' <summary>
    ''' The dirty flag set by most metadata setters. Within this class it only ever becomes True;
    ''' resetting it to False after a save is left to callers.
    ''' </summary>
    Private _LawFileModify As Boolean = False


    '백업 프로그램 ItemGrid.vb에서 목적으로 LawView.vb 로 위치 변경
    Private _LawinfoXmlString As String

    '첨부정보 전부
    Private _AttachedATList As String
    Private _AttachedFMList As String


    '3.별표/서식
    ''' <summary>
    ''' 현재별표서식
    ''' </summary>
    ''' <remarks>삭제 or 별표서식만</remarks>
    Public LawViewLawDataList As LawViewDataTable
    ''' <summary>
    ''' Holds the sub records. LawViewMainLawDataAllClear empties it, and Dispose disposes each
    ''' element before clearing it and releasing the list.
    ''' </summary>
    Protected Friend _LawViewLawData As List(Of LawViewMainLawDataSub)
    ''' <summary>
    ''' Created empty by the constructor and not touched again in this class; in particular, Dispose
    ''' does not clear it.
    ''' </summary>
    Public LawViewUserIntent As List(Of LawViewUserIntent)

    ''' <summary>
    ''' 시행일 데이터 테이블
    ''' </summary>
    ''' <remarks></remarks>
    Public EndateTable As DataTable


    ''' <summary>
    ''' The only one of these four check fields with an initializer. The other three are Nothing
    ''' until a caller assigns them.
    ''' </summary>
    Public modifiedContensCheckCondition As String = ""             ' 검색조건
    Public modifiedContensCheckDesc As String
    Public modifiedContensCheckResult As DataTable
    Public modifiedContensCheckResult_all As DataTable

    ''조문 array
    Public LawViewLawJoMunList As List(Of LawViewDataLawListItem)

    ''' <summary>
    ''' One key-creator instance per object, exposed through the Protected Friend
    ''' LawViewDataKeyCreate property. A MemberwiseClone copy shares the same instance.
    ''' </summary>
    Private _LawViewDataKeyCreate As LawViewDataKeyCreate

    ''' <summary>
    ''' Creates the four collections and the key creator. EndateTable, the check result tables,
    ''' LawCommandLine and LawFilePath remain Nothing until assigned.
    ''' </summary>
    Public Sub New()
        LawViewLawDataList = New LawViewDataTable
        _LawViewLawData = New List(Of LawViewMainLawDataSub)
        LawViewUserIntent = New List(Of LawViewUserIntent)

        LawViewLawJoMunList = New List(Of LawViewDataLawListItem)
        _LawViewDataKeyCreate = New LawViewDataKeyCreate
    End Sub


#Region "2011-09-28 LawViewMng에 이관"
    ''' <summary>
    ''' 2011-07-26 법령 '법률 종류' 변경시 2006법령 불러오기로 진행되게끔 하기위해 체크
    ''' 2011-07-28 기존 유지
    ''' </summary>
    Public Property LawontentReset As Boolean
        Get
            Return _LawontentReset
        End Get
        Set(value As Boolean)
            _LawontentReset = value
        End Set
    End Property


    ''' <summary>
    ''' Follows the same change-only pattern as the law metadata below: an equal value returns
    ''' early, and a different value stores it and marks the file modified.
    ''' </summary>
    Public Property NewLwType As String
        Get
            Return _NewLwType
        End Get
        Set(value As String)
            ' Because of the early return, re-assigning the current value cannot turn
            ' LawFileModify on. For example, if NewLwType is "A", setting "A" again leaves the
            ' flag as it was, while setting "B" sets it True.
            If _NewLwType = value Then Return
            _NewLwType = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawLSID As String
        Get
            Return _LawLSID
        End Get
        Set(ByVal value As String)
            ' The same compare-then-mark pattern repeats for every law metadata setter down to
            ' LawOMRangeItems, so that only real changes count as edits.
            If _LawLSID = value Then Return
            _LawLSID = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawLSISeq As String
        Get
            Return _LawLSISeq
        End Get
        Set(ByVal value As String)
            If _LawLSISeq = value Then Return
            _LawLSISeq = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawName As String
        Get
            Return _LawName
        End Get
        Set(ByVal value As String)
            If _LawName = value Then Return
            _LawName = value
            Me.LawFileModify = True
        End Set
    End Property
    Public Property LawTopType As LawTopType
        Get
            Return _LawTopType
        End Get
        Set(ByVal value As LawTopType)
            ' Enum comparison is by underlying value, so only a switch to a different member marks
            ' the file modified.
            If _LawTopType = value Then Return
            _LawTopType = value
            Me.LawFileModify = True
        End Set
    End Property
    Public Property LawType As LawType
        Get
            Return _LawType
        End Get
        Set(ByVal value As LawType)
            If _LawType = value Then Return
            _LawType = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawRevType As LawRevType
        Get
            Return _LawRevType
        End Get
        Set(ByVal value As LawRevType)
            If _LawRevType = value Then Return
            _LawRevType = value
            Me.LawFileModify = True
        End Set
    End Property
    Public Property LawANCDate As String
        Get
            Return _LawANCDate
        End Get
        Set(ByVal value As String)
            If _LawANCDate = value Then Return
            _LawANCDate = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawANCScheduleDate As String
        Get
            Return _LawANCScheduleDate
        End Get
        Set(ByVal value As String)
            If _LawANCScheduleDate = value Then Return
            _LawANCScheduleDate = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawEFScheduleDate As String
        Get
            Return _LawEFScheduleDate
        End Get
        Set(ByVal value As String)
            If _LawEFScheduleDate = value Then Return
            _LawEFScheduleDate = value
            Me.LawFileModify = True
        End Set
    End Property

    Public Property LawEFDate As String
        Get
            Return _LawEFDate
        End Get
        Set(ByVal value As String)
            If _LawEFDate = value Then Return
            _LawEFDate = value
            Me.LawFileModify = True
        End Set
    End Property
    ''' <summary>
    ''' 개정문 수정시 개정문에서 본문 최근 조문으로 자동수정을 위한 기존 만들어진 문자열
    ''' 2011-09-22 추가
    ''' </summary>
    ''' <remarks></remarks>
    Public Property LawEFDate_ori As String = ""

    Public Property LawANCNO As String
        Get
            Return _LawANCNO
        End Get
        Set(ByVal value As String)
            If _LawANCNO = value Then Return
            _LawANCNO = value
            Me.LawFileModify = True
        End Set
    End Property


    Public Property LawCPTOFINM As String
        Get
            Return _LawCPTOFINM
        End Get
        Set(ByVal value As String)
            If _LawCPTOFINM = value Then Return
            _LawCPTOFINM = value
            Me.LawFileModify = True
        End Set
    End Property

    ''' <summary>
    ''' An auto property, so assigning it never sets LawFileModify, unlike LawCPTOFINM above.
    ''' </summary>
    Public Property LawCPTOFINM_other As String = ""

    Public Property LawOMRangeItems As String
        Get
            Return _LawOMRangeItems
        End Get
        Set(ByVal value As String)
            If _LawOMRangeItems = value Then Return
            _LawOMRangeItems = value
            Me.LawFileModify = True

        End Set
    End Property


    Public Property LawLawTypeEtcName As String
        Get
            Return _LawLawTypeEtcName
        End Get
        Set(ByVal value As String)
            ' Same change-only rule. It sets the unqualified LawFileModify, which resolves to the
            ' same property as Me.LawFileModify.
            If _LawLawTypeEtcName = value Then Return
            _LawLawTypeEtcName = value
            LawFileModify = True
        End Set
    End Property


    ''' <summary>
    ''' Stores the command line without comparing it to the old value and without setting
    ''' LawFileModify. Its only side effect is recomputing IsServerExec from whether the value is
    ''' Nothing.
    ''' </summary>
    Public Property LawCommandLine As LawViewDataServerInfo
        Get
            Return _LawCommandLine
        End Get
        Set(ByVal value As LawViewDataServerInfo)
            _LawCommandLine = value
            ' Assigning Nothing clears IsServerExec, so IsServerExec stays True only while a
            ' command line object is present.
            If Not _LawCommandLine Is Nothing Then
                Me.IsServerExec = True
            Else
                Me.IsServerExec = False
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same change-only rule as the metadata setters. Setting the value it already has leaves
    ''' LawFileModify unchanged.
    ''' </summary>
    Public Property LawIsExec As Boolean
        Get
            Return _LawIsExec
        End Get
        Set(ByVal value As Boolean)
            If _LawIsExec = value Then Return
            _LawIsExec = value
            LawFileModify = True
        End Set
    End Property

    ''' <summary>
    ''' An other law (타법) goes into the 공포 work when its revision was run (LawIsExec).
    ''' </summary>
    Public ReadOnly Property TabeobIsPGWork As Boolean
        Get
            Return LawIsExec
        End Get
    End Property

    ''' <summary>
    ''' This property and the plain flags and strings below it, through AttachedFMList, assign
    ''' straight through. None of them marks the file modified.
    ''' </summary>
    Public Property isTabeob As Boolean
        Get
            Return _isTabeob
        End Get
        Set(ByVal value As Boolean)
            _isTabeob = value
        End Set
    End Property

    Public Property IsServerExec As Boolean
        Get
            Return _IsServerExec
        End Get
        Set(ByVal value As Boolean)
            _IsServerExec = value
        End Set
    End Property
    Public Property LawSelectEFDate As String
        Get
            Return _LawSelectEFDate
        End Get
        Set(ByVal value As String)
            _LawSelectEFDate = value
        End Set
    End Property
    Public Property LawContentPlanType As LawContentPlanType
        Get
            Return _LawContentPlanType
        End Get
        Set(ByVal value As LawContentPlanType)
            _LawContentPlanType = value
        End Set
    End Property

    Public Property IsExam As Boolean
        Get
            Return _IsExam
        End Get
        Set(ByVal value As Boolean)
            _IsExam = value
        End Set
    End Property
    Public Property IsKlawDowload As Boolean
        Get
            Return _IsKlawDowload
        End Get
        Set(ByVal value As Boolean)
            _IsKlawDowload = value
        End Set
    End Property
    Public Property IsHwpServerSaved As Boolean
        Get
            Return _IsHwpServerSaved
        End Get
        Set(ByVal value As Boolean)
            _IsHwpServerSaved = value
        End Set
    End Property

    Public Property BodyStyleType As STYLE_TYPE
        Get
            Return _BodyStyleType
        End Get
        Set(ByVal value As STYLE_TYPE)
            _BodyStyleType = value
        End Set
    End Property

    Public Property LawFilePath As String
        Get
            Return _LawFilePath
        End Get
        Set(ByVal value As String)
            _LawFilePath = value
        End Set
    End Property
    ''' <summary>
    ''' Read by callers to decide whether there are unsaved edits. The metadata setters above only
    ''' ever write True into it.
    ''' </summary>
    Public Property LawFileModify As Boolean
        Get

            Return _LawFileModify
        End Get
        Set(ByVal value As Boolean)
            _LawFileModify = value
        End Set
    End Property


    '백업 프로그램 ItemGrid.vb에서 목적으로 LawView.vb 로 위치 변경
    Public Property LawinfoXmlString As String
        Get
            Return _LawinfoXmlString
        End Get
        Set(ByVal value As String)
            _LawinfoXmlString = value
        End Set
    End Property

    Public Property AttachedATList As String
        Get
            Return _AttachedATList
        End Get
        Set(ByVal value As String)
            _AttachedATList = value
        End Set
    End Property
    Public Property AttachedFMList As String
        Get
            Return _AttachedFMList
        End Get
        Set(ByVal value As String)
            _AttachedFMList = value
        End Set
    End Property
    ''' <summary>
    ''' Skips equal values but does not mark the file modified. LawFMLastKey below behaves the same
    ''' way.
    ''' </summary>
    Public Property LawATLastKey As String
        Get
            Return (_LawATLastKey)
        End Get
        Set(ByVal value As String)
            If _LawATLastKey = value Then Return
            _LawATLastKey = value
        End Set
    End Property
    Public Property LawFMLastKey As String
        Get
            Return (_LawFMLastKey)
        End Get
        Set(ByVal value As String)
            If _LawFMLastKey = value Then Return
            _LawFMLastKey = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the last-key properties above it, a real change to this property sets LawFileModify.
    ''' </summary>
    Public Property LawContentTitleHwpData As String
        Get
            Return _LawContentTitleHwpData
        End Get
        Set(ByVal value As String)
            If _LawContentTitleHwpData = value Then Return
            _LawContentTitleHwpData = value
            Me.LawFileModify = True

        End Set
    End Property

    ''' <summary>
    ''' 서브라인 삭제
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LawViewMainLawDataAllClear()
        ' Removes every sub from the list without calling its Dispose, so each sub's dictionary
        ' stays alive as long as other references to the sub exist.
        _LawViewLawData.Clear()
    End Sub

    ''' <summary>
    ''' Builds a helper for one sub type from this object and an effective date. The date normally
    ''' comes from LawSelectEFDate; a non-empty efDateCustom replaces it. For example, with
    ''' LawSelectEFDate "X", passing efDateCustom as Nothing or "" gives "X", while passing "Y"
    ''' gives "Y". Every call returns a new helper instance.
    ''' </summary>
    Public Function LawViewLawSubUtil(Optional ByVal LawViewType As LawViewType = LawViewType.BODY, Optional ByVal efDateCustom As String = Nothing) As LawViewDataUtil
        Dim [Date] As String = LawSelectEFDate

        ' The AndAlso short-circuit means Length is never read when efDateCustom is Nothing.
        If efDateCustom IsNot Nothing AndAlso efDateCustom.Length > 0 Then
            [Date] = efDateCustom
        End If

        Select Case LawViewType
            Case LawViewType.BODY
                Return New LawViewDataUtilBODY(Me, [Date])
            Case LawViewType.AD
                Return New LawViewDataUtilAD(Me, [Date])
            Case LawViewType.AT
                Return New LawViewDataUtilAT(Me, [Date])
            Case LawViewType.FM
                Return New LawViewDataUtilFM(Me, [Date])
            ' Any LawViewType other than BODY, AD, AT or FM throws instead of returning Nothing,
            ' so callers always get a usable helper or an exception.
            Case Else
                Throw New Exception("법령 서브 데이터 유틸 : 지원하지 않는 형식입니다.")
        End Select
    End Function

    ''' <summary>
    ''' Protected Friend accessor for the shared key creator. It returns Nothing after Dispose.
    ''' </summary>
    Protected Friend ReadOnly Property LawViewDataKeyCreate As LawViewDataKeyCreate
        Get
            Return _LawViewDataKeyCreate
        End Get
    End Property

#End Region

#Region "클래스 종료를 위한 인터페이스"

    ''' <summary>
    ''' Guards against repeated Dispose calls. It becomes True after the first call.
    ''' </summary>
    Private disposedValue As Boolean ' 중복 호출을 검색하려면

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A second call skips all cleanup. After the first call, the sub list, LawViewLawDataList,
        ' LawViewLawJoMunList and the key creator are all Nothing, so members that use them, such
        ' as LawViewMainLawDataAllClear, throw a NullReferenceException.
        If Not Me.disposedValue Then
            If disposing Then
                Dim sub_element As LawViewMainLawDataSub
                ' Each sub is disposed first, which clears and releases its own HWP dictionary,
                ' before the list itself is cleared. A sub that is shared with a clone is disposed
                ' for both objects.
                For Each sub_element In Me._LawViewLawData
                    sub_element.Dispose()
                    sub_element = Nothing
                Next
                Me._LawViewLawData.Clear()
                Me._LawViewLawData = Nothing

                Me.LawViewLawDataList = Nothing
                ' 조문배열을 담는 클래스
                Dim sub_element1 As LawViewDataLawListItem

                For Each sub_element1 In Me.LawViewLawJoMunList
                    sub_element1 = Nothing
                Next
                ' Clearing and then releasing the list drops this object's references to the
                ' article items.
                Me.LawViewLawJoMunList.Clear()
                Me.LawViewLawJoMunList = Nothing

                _LawViewDataKeyCreate = Nothing
            End If

        End If
        ' Set even when disposing is False, so any later call, with either argument, does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' The public entry point. It runs the managed cleanup path with disposing True and then
    ''' suppresses finalization for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 이 코드는 삭제하지 마십시오. 위의 Dispose(ByVal disposing As Boolean)에 정리 코드를 입력하십시오.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#Region "ICloneable 멤버"

    ''' <summary>
    ''' MemberwiseClone copies only references for the lists, tables, key creator and command line.
    ''' The clone and the original therefore share the same sub records, and disposing either one
    ''' clears the shared list for both.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

#End Region

End Class

''' <summary>
''' 서브에 대한 정보를 관리하는 Object
''' 본문 
''' 별표 : 메인/개정 변경 데이터, 원본, 웹서버 가상 데이터
''' 서식 : 메인/개정 변경 데이터, 원본, 웹서버 가상 데이터
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawViewMainLawDataSub
    Implements IDisposable
    Implements ICloneable

    ''' <summary>
    ''' Set only by the two-argument constructor and read through m_law_key. There is no setter, so
    ''' the key cannot change after construction, and it stays Nothing when the parameterless
    ''' constructor is used.
    ''' </summary>
    Private _LawKey As String
    Public ReadOnly Property m_law_key As String
        Get
            Return _LawKey
        End Get
    End Property

    Private _compareTo As Integer
    ''' <summary>
    ''' A Default property, so sub(other) reads or writes this value. The argument x is not used by
    ''' either accessor, so every argument reaches the same single stored integer.
    ''' </summary>
    Default Public Property CompareTo(ByVal x As LawViewMainLawDataSub) As Integer
        Get
            Return Me._compareTo
        End Get
        Set(ByVal value As Integer)
            Me._compareTo = value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag with no side effects. It is False until a caller sets it.
    ''' </summary>
    Private _chk As Boolean       'chk
    Public Property chk As Boolean
        Get
            Return Me._chk
        End Get
        Set(ByVal value As Boolean)
            Me._chk = value
        End Set
    End Property


    ''' <summary>
    ''' 원본 법령번호(LawView_LAW_KEY 속성 부활)
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawKeyOrg As String
    Public Property LawKeyOrg As String
        Get
            Return _LawKeyOrg
        End Get
        Set(ByVal value As String)
            _LawKeyOrg = value
        End Set
    End Property

    ''' <summary>
    ''' The order value passed to the two-argument constructor. It can be reassigned freely
    ''' afterwards.
    ''' </summary>
    Private _LawOrder As Integer       'LAWVIEW_DATA_INFO_ORDER
    Public Property LawOrder As Integer
        Get
            Return Me._LawOrder
        End Get
        Set(ByVal value As Integer)
            Me._LawOrder = value
        End Set
    End Property

    '신구법 관련
    Private _LawTitle As String           'LAWVIEW_TITLE
    Public Property LawTitle As String
        Get
            Return Me._LawTitle
        End Get
        Set(ByVal value As String)
            Me._LawTitle = value
        End Set
    End Property

    Private _LawItemName As String           'LAWVIEW_ITEM_NAME
    Public Property LawItemName As String
        Get
            Return Me._LawItemName
        End Get
        Set(ByVal value As String)
            Me._LawItemName = value
        End Set
    End Property

    Private _LawItemEtc As String       'LAWVIEW_ITEM_ETC
    Public Property LawItemEtc As String
        Get
            Return Me._LawItemEtc
        End Get
        Set(ByVal value As String)
            Me._LawItemEtc = value
        End Set
    End Property

    ''' <summary>
    ''' 현재 
    ''' </summary>
    ''' <remarks></remarks>
    Private _Current As String            'CURRENT ('Y' : 1차개정, 'N' : 2차개정, 'A' : LAW_MATSCH)
    ''' <summary>
    ''' Stored exactly as given, with no check against the letter codes listed in its field comment.
    ''' </summary>
    Public Property Current As String
        Get
            Return Me._Current
        End Get
        Set(ByVal value As String)
            Me._Current = value
        End Set
    End Property

    Private _SortColumn As String       'SORT_COLUMN
    Public Property SortColumn As String
        Get
            Return Me._SortColumn
        End Get
        Set(ByVal value As String)
            Me._SortColumn = value
        End Set
    End Property

    ''' <summary>
    ''' 이건 실제 화면에 디스플레이 되는 정보이다.
    ''' </summary>
    ''' <remarks></remarks>
    Private _HwpView As Boolean     'HWPVIEW
    Public Property HwpView As Boolean
        Get
            Return Me._HwpView
        End Get
        Set(ByVal value As Boolean)
            Me._HwpView = value
        End Set
    End Property

    ''' <summary>
    ''' 서브타입
    ''' 본문
    ''' 추록
    ''' 별표
    ''' 서식
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawViewType As LawViewType
    Public Property LawViewType As LawViewType
        Get
            Return Me._LawViewType
        End Get
        Set(ByVal value As LawViewType)
            Me._LawViewType = value
        End Set
    End Property

    ''' <summary>
    ''' Plain enum value. It stays at the enum's zero member until assigned.
    ''' </summary>
    Private _LawRevPartType As LawRevPartType
    Public Property LawRevPartType As LawRevPartType
        Get
            Return Me._LawRevPartType
        End Get
        Set(ByVal value As LawRevPartType)
            Me._LawRevPartType = value
        End Set
    End Property

    ''' <summary>
    ''' 별표/서식 구분자이다.
    ''' 본문에는 영향을 주지 않는다.
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawViewDataFileStateType As LawViewDataFileStateType
    Public Property LawViewDataFileStateType As LawViewDataFileStateType
        Get
            Return Me._LawViewDataFileStateType
        End Get
        Set(ByVal value As LawViewDataFileStateType)
            Me._LawViewDataFileStateType = value
        End Set
    End Property

    ''' <summary>
    ''' 별표/서식 데이터 
    ''' 별표 1-5
    ''' 서식 7-6
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawViewHwpData As Dictionary(Of LawWorkDetType, LawViewHwpData)

    ''' <summary>
    ''' One LawViewHwpData per work step, keyed by LawWorkDetType. Both constructors start it empty,
    ''' and Dispose fills several keys with Nothing before clearing it.
    ''' </summary>
    Public Property LawViewHwpData As Dictionary(Of LawWorkDetType, LawViewHwpData)
        Get
            Return Me._LawViewHwpData
        End Get
        Set(ByVal value As Dictionary(Of LawWorkDetType, LawViewHwpData))
            Me._LawViewHwpData = value
        End Set
    End Property

    ''' <summary>
    ''' script로 불러온 경우 추가 2011.06.27
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawViewHwpDataWebUrl As String
    ''' <summary>
    ''' Separate from each LawViewHwpData's own web URL. Neither value is copied into the other in
    ''' this class.
    ''' </summary>
    Public Property LawViewHwpDataWebUrl As String
        Get
            Return (_LawViewHwpDataWebUrl)
        End Get
        Set(ByVal value As String)
            _LawViewHwpDataWebUrl = value
        End Set
    End Property

    ''' <summary>
    ''' 2011-08-11 별칙에 대해서 시행일은 따로 갖게 수정
    ''' </summary>
    ''' <remarks></remarks>
    Private _EFDate As String
    ''' <summary>
    ''' Both constructors start it as "", so it is Nothing only if a caller assigns Nothing.
    ''' </summary>
    Public Property EFDate As String
        Get
            Return (_EFDate)
        End Get
        Set(ByVal value As String)
            _EFDate = value
        End Set
    End Property

    ''' <summary>
    ''' 개정문 추록으로 갔을 때 서브 적용명령문 
    ''' </summary>
    ''' <remarks></remarks>
    Private _LawViewHwpDataRevisionCommand As LawViewHwpData
    ''' <summary>
    ''' Both constructors create a fresh object here, so it is never Nothing until a caller replaces
    ''' it.
    ''' </summary>
    Public Property LawViewHwpDataRevisionCommand As LawViewHwpData
        Get
            Return Me._LawViewHwpDataRevisionCommand
        End Get
        Set(ByVal value As LawViewHwpData)
            Me._LawViewHwpDataRevisionCommand = value
        End Set
    End Property
    Private _isExec As Boolean
    ''' <summary>
    ''' Both constructors set it explicitly to False. It is unrelated to
    ''' LawViewMainLawData.LawIsExec.
    ''' </summary>
    Public Property isExec As Boolean
        Get
            Return Me._isExec
        End Get
        Set(ByVal value As Boolean)
            Me._isExec = value
        End Set
    End Property

    ''' <summary>
    ''' Both constructors start with an empty dictionary and an EFDate of "". They also set
    ''' LawViewHwpDataRevisionCommand to a new object with empty HwpData, an empty web URL and
    ''' file type NoExist. Neither member is Nothing after construction.
    ''' </summary>
    Public Sub New()
        ' The setter path is used, so the backing fields are filled through the same properties
        ' that callers use.
        LawViewHwpData = New Dictionary(Of LawWorkDetType, LawViewHwpData)
        EFDate = ""
        isExec = False
        '"개정문 추록 적용명령문" - 별표,서식 변경데이터&최종결과조문 조회 시 설정
        LawViewHwpDataRevisionCommand = New LawViewHwpData("", LawViewDataFileType.NoExist, "")
    End Sub

    ''' <summary>
    ''' The only way to give a sub its key; with the parameterless constructor, m_law_key stays
    ''' Nothing. Apart from that, it initialises exactly like the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal LawKey As String, ByVal LawOrder As Integer)
        LawViewHwpData = New Dictionary(Of LawWorkDetType, LawViewHwpData)
        EFDate = ""
        isExec = False
        Me._LawKey = LawKey
        Me.LawOrder = LawOrder

        '"개정문 추록 적용명령문" - 별표,서식 변경데이터&최종결과조문 조회 시 설정
        LawViewHwpDataRevisionCommand = New LawViewHwpData("", LawViewDataFileType.NoExist, "")
    End Sub

#Region "클래스 종료를 위한 인터페이스"
    Private disposedValue As Boolean ' 중복 호출을 검색하려면

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Assigning through the Dictionary indexer adds a key that is missing, so these lines
        ' never throw KeyNotFoundException even for keys the sub never had. They store Nothing
        ' entries, which Clear then removes. The LawViewHwpData values are only released; that
        ' type has no Dispose of its own.
        If Not Me.disposedValue Then
            If disposing Then
                Me.LawViewHwpData(LawWorkDetType.CompareTable) = Nothing
                Me.LawViewHwpData(LawWorkDetType.OriginalJoMun) = Nothing
                Me.LawViewHwpData(LawWorkDetType.ModifiedJoMun) = Nothing
                Me.LawViewHwpData(LawWorkDetType.RevisionCommand) = Nothing
                Me.LawViewHwpData(LawWorkDetType.LawContentPlan) = Nothing
                Me.LawViewHwpData.Clear()
                ' After this line the dictionary property is Nothing, so any later read of
                ' LawViewHwpData on this sub throws.
                Me.LawViewHwpData = Nothing
            End If

        End If
        ' Set unconditionally, so repeated Dispose calls become no-ops, matching the main class.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' Called for each sub by LawViewMainLawData's Dispose, and also callable directly.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 이 코드는 삭제하지 마십시오. 위의 Dispose(ByVal disposing As Boolean)에 정리 코드를 입력하십시오.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region "ICloneable 멤버"

    ''' <summary>
    ''' The copy shares the same dictionary and the same revision-command object with the original.
    ''' Adding an entry through either one, or disposing either one, affects both.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

#End Region

End Class
