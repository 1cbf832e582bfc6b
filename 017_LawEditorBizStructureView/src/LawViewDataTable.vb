' Keeps one DataSet whose named DataTables back the editor's list screens: the error and warning
' popup, the process monitor, the term lists, range and article selection, the other-law list, and
' the law basic-info tables. LawViewDataTypeString turns each LawViewDataListType into the table
' name used for every lookup. CreateColumn defines each table's columns through AddColumns. The
' AddRow methods then fill cells by ordinal position, so they depend on the column order
' CreateColumn sets. The DataSet property and ShallowCopy expose that same DataSet to callers.
Imports LawEditor.FrameWork.Com

''' <summary>
''' 화면 LIST당 데이터셋 바인딩 클래스
''' </summary>
<Serializable()> _
Public Class LawViewDataTable
    ''' <summary>
    ''' 데이터셋
    ''' </summary>
    Private _DataSet As DataSet
    ''' <summary>
    ''' 생성자 : 데이터셋 생성
    ''' </summary>
    Public Sub New()
        ' Builds twelve empty tables and then gives each its columns. All tables are added before
        ' any CreateColumn call because AddColumns finds its table by name and needs it to exist.
        ' The LawPGValidDate type gets no table here; the default DataTable property adds it the
        ' first time it is requested.
        _DataSet = New DataSet
        Dim DataTable As New DataTable(LawViewDataTypeString(LawViewDataListType.ErrorPopList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.ProcessList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.TermList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.BundleRevisionTermList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.RangeList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawJoMunList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawTabeobList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawPGTelList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawPGHistoryList))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawPGLink))
        DataSet.Tables.Add(DataTable)

        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawPGEFDate))
        DataSet.Tables.Add(DataTable)
        DataTable = New DataTable(LawViewDataTypeString(LawViewDataListType.LawPGRevisionInfo))
        DataSet.Tables.Add(DataTable)

        ''화면구성시 항목별 Column명 자동 생성
        CreateColumn(LawViewDataListType.ErrorPopList)
        CreateColumn(LawViewDataListType.ProcessList)
        CreateColumn(LawViewDataListType.RangeList)
        CreateColumn(LawViewDataListType.TermList)
        CreateColumn(LawViewDataListType.BundleRevisionTermList)
        CreateColumn(LawViewDataListType.LawJoMunList)
        CreateColumn(LawViewDataListType.LawTabeobList)
        CreateColumn(LawViewDataListType.LawPGTelList)
        CreateColumn(LawViewDataListType.LawPGHistoryList)
        CreateColumn(LawViewDataListType.LawPGLink)
        CreateColumn(LawViewDataListType.LawPGEFDate)
        CreateColumn(LawViewDataListType.LawPGRevisionInfo)
    End Sub

    ''' <summary>
    ''' Setting this replaces the whole set. Later lookups by name go to the new set, and a missing
    ''' name yields Nothing. Only the default DataTable property and
    ''' AddRowItemBundleRevisionTermList rebuild a missing table; the other add methods expect it to
    ''' be present.
    ''' </summary>
    Public Property DataSet() As DataSet
        Get
            Return _DataSet
        End Get
        Set(ByVal Value As DataSet)
            _DataSet = Value
        End Set
    End Property

    ''' <summary>
    ''' 구분에 따라 Datatable을 찾아서 반환
    ''' 없으면 자동생성
    ''' </summary>
    Default Public ReadOnly Property DataTable(ByVal LawViewData As LawViewDataListType) As DataTable
        Get
            Dim dt As DataTable

            ' DataTableCollection returns Nothing for a name it does not hold, which is what the
            ' check below relies on.
            dt = DataSet.Tables(LawViewDataTypeString(LawViewData))

            If dt Is Nothing Then
                dt = New DataTable(LawViewDataTypeString(LawViewData))

                DataSet.Tables.Add(dt)

            End If
            ''화면구성시 항목별 Column명 자동 생성
            CreateColumn(LawViewData)
            ' Columns are ensured on every access, so a table created just now, or one brought in
            ' through the DataSet setter without them, comes back with the missing columns.
            ' Columns that already exist keep their type, caption and default.
            Return dt
        End Get
    End Property

    ''' <summary>
    ''' 구분에 따라 Datatable을 삭제하고 빈Datatable로 초기화
    ''' </summary>
    Public Sub DataTableCls(ByVal LawViewData As LawViewDataListType)
        ' Remove by name throws if the table is absent, so the table must already exist. The new
        ' DataTable is a different object, so anything still holding the old one does not see the
        ' reset until it fetches the table again.
        DataSet.Tables.Remove(LawViewDataTypeString(LawViewData))
        Dim dt As New DataTable(LawViewDataTypeString(LawViewData))
        DataSet.Tables.Add(dt)
        ''화면구성시 항목별 Column명 자동 생성
        CreateColumn(LawViewData)
    End Sub

    ''' <summary>
    ''' Appends to the caller's lists rather than replacing them, and both lists must already be
    ''' created. Entry i of each list comes from the same row, so the lists stay aligned. If the
    ''' table is missing, both lists are left untouched.
    ''' </summary>
    Public Sub getAllPartRevTermList(ByRef originalWordList As List(Of String), ByRef modifiedWordList As List(Of String))
        Dim dtRevTerm As DataTable
        dtRevTerm = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.BundleRevisionTermList))
        If dtRevTerm Is Nothing Then
            Exit Sub
        End If
        Dim row As DataRow
        For Each row In dtRevTerm.Rows
            ' Ordinal 0 is Val1 (현행용어) and ordinal 1 is Val2 (개정용어), following the column order
            ' CreateColumn gives this table.
            originalWordList.Add(CType(row.Item(0), String))
            modifiedWordList.Add(CType(row.Item(1), String))
        Next
    End Sub
    ''' <summary>
    ''' Maps Err to 오류 and Warning to 경고; any other value gives an empty string.
    ''' </summary>
    Public Function LawViewErrorGbTypeString(ByVal LawViewErrorGb As LawViewErrorGbType) As String
        Dim str As String = ""
        Select Case LawViewErrorGb
            Case LawViewErrorGbType.Err
                str = "오류"
            Case LawViewErrorGbType.Warning
                str = "경고"
        End Select
        Return str
    End Function

    ''' <summary>
    ''' The returned string is the DataTable name everywhere in this class, so changing one changes
    ''' where rows for that list are stored and found. Some names drop the Law prefix of the enum
    ''' member, and an unmapped value returns an empty string.
    ''' </summary>
    Public Function LawViewDataTypeString(ByVal lawViewErrorData As LawViewDataListType) As String
        Dim str As String = ""
        Select Case lawViewErrorData
            Case LawViewDataListType.ErrorPopList
                str = "ErrorPopList"
            Case LawViewDataListType.ProcessList
                str = "ProcessList"
            Case LawViewDataListType.TermList
                str = "TermList"
            Case LawViewDataListType.BundleRevisionTermList
                str = "BundleRevisionTermList"
            Case LawViewDataListType.RangeList
                str = "RangeList"
            Case LawViewDataListType.LawJoMunList
                str = "JoMunList"
            Case LawViewDataListType.LawTabeobList
                str = "TabeobList"
            Case LawViewDataListType.LawPGTelList
                str = "PGTelList"
            Case LawViewDataListType.LawPGHistoryList
                str = "PGHistoryList"
            Case LawViewDataListType.LawPGLink
                str = "PGLink"
            Case LawViewDataListType.LawPGEFDate
                str = "PGEEFDate"
            Case LawViewDataListType.LawPGValidDate
                str = "PGValidDate"
            Case LawViewDataListType.LawPGRevisionInfo
                str = "PGRevisionInfo"
        End Select
        Return str
    End Function

    ''' <summary>
    ''' 화면 리스트 항목별 Column 생성
    ''' </summary>
    Private Sub CreateColumn(ByVal lawViewErrorData As LawViewDataListType)

        ' The order of AddColumns calls within a case fixes each column's ordinal, and the AddRow
        ' methods write by ordinal. Reordering or inserting a column here therefore shifts the
        ' cells those methods fill.
        Select Case lawViewErrorData
            Case LawViewDataListType.ErrorPopList
                AddColumns(LawViewDataListType.ErrorPopList, "Val1", "구분", GetType(String), "")
                AddColumns(LawViewDataListType.ErrorPopList, "Val2", "번호", GetType(Integer), 0)
                AddColumns(LawViewDataListType.ErrorPopList, "Val3", "오류항목", GetType(String), "")
                AddColumns(LawViewDataListType.ErrorPopList, "Val4", "조문번호", GetType(String), "")
                AddColumns(LawViewDataListType.ErrorPopList, "Val5", "오류내용", GetType(String), "")
                AddColumns(LawViewDataListType.ErrorPopList, "Val6", "위치", GetType(Integer), 0)
                ' This column holds LawWorkDetType values directly and starts as DBNull instead of
                ' a text default.
                AddColumns(LawViewDataListType.ErrorPopList, "Val7", "한글영역 위치", GetType(LawWorkDetType), DBNull.Value)

                AddColumns(LawViewDataListType.ErrorPopList, "Val8", "개정문내용", GetType(String), "")
                AddColumns(LawViewDataListType.ErrorPopList, "Val9", "지시문", GetType(String), "")

            Case LawViewDataListType.ProcessList
                AddColumns(LawViewDataListType.ProcessList, "Val1", "위치", GetType(String), "")
                AddColumns(LawViewDataListType.ProcessList, "Val2", "이벤트", GetType(String), "")
                AddColumns(LawViewDataListType.ProcessList, "Val3", "위치", GetType(String), "")
                AddColumns(LawViewDataListType.ProcessList, "Val4", "내용", GetType(String), "")
                AddColumns(LawViewDataListType.ProcessList, "Val5", "발생일시", GetType(String), "")
                AddColumns(LawViewDataListType.ProcessList, "Val6", "삭제", GetType(String), "")
            Case LawViewDataListType.TermList
                ' Val6 is added first, so in TermList ordinal 0 is the 구분 column and Val1 through
                ' Val5 occupy ordinals 1 to 5. AddRowItemTermList writes its first attempt in this
                ' order.
                AddColumns(LawViewDataListType.TermList, "Val6", "구분", GetType(System.String), "")
                AddColumns(LawViewDataListType.TermList, "Val1", "현행용어", GetType(System.String), "")
                AddColumns(LawViewDataListType.TermList, "Val2", "개정용어", GetType(System.String), "")
                AddColumns(LawViewDataListType.TermList, "Val3", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.TermList, "Val4", "제개정구분", GetType(System.String), "")
                AddColumns(LawViewDataListType.TermList, "Val5", "번호", GetType(System.Int32), 0)

            Case LawViewDataListType.BundleRevisionTermList
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val1", "현행용어", GetType(System.String), "")
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val2", "개정용어", GetType(System.String), "")
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val3", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val4", "번호", GetType(System.Int32), 0)
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val5", "상태", GetType(System.String), "")
                AddColumns(LawViewDataListType.BundleRevisionTermList, "Val6", "기타", GetType(System.String), "")
            Case LawViewDataListType.RangeList
                AddColumns(LawViewDataListType.RangeList, "Val1", "선택", GetType(System.Boolean), False)
                AddColumns(LawViewDataListType.RangeList, "Val2", "법령범위", GetType(System.String), "")
            Case LawViewDataListType.LawJoMunList
                AddColumns(LawViewDataListType.LawJoMunList, "Val1", "선택", GetType(System.Boolean), False)
                AddColumns(LawViewDataListType.LawJoMunList, "Val2", "조문", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawJoMunList, "Val3", "시행일", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawJoMunList, "Val4", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawJoMunList, "Val5", "", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawJoMunList, "Val6", "공포예정", GetType(System.String), "")
            Case LawViewDataListType.LawTabeobList
                AddColumns(LawViewDataListType.LawTabeobList, "Val1", "항번호", GetType(System.Int32), 0)
                AddColumns(LawViewDataListType.LawTabeobList, "Val2", "법령명", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val3", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val4", "법령종류", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val5", "법령ID", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val6", "문서종류", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val7", "개정지시문", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val8", "파일경로", GetType(System.String), "")
                ' New rows in this list start with the status text 대기 unless a value is written.
                AddColumns(LawViewDataListType.LawTabeobList, "Val9", "상태", GetType(System.String), "대기")
                AddColumns(LawViewDataListType.LawTabeobList, "Val10", "별표리스트", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawTabeobList, "Val11", "스타일파일경로", GetType(System.String), "")
            Case LawViewDataListType.LawPGTelList
                AddColumns(LawViewDataListType.LawPGTelList, "Val1", "번호", GetType(System.Int32), 0)
                AddColumns(LawViewDataListType.LawPGTelList, "Val2", "조문번호", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGTelList, "Val3", "입안부서", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGTelList, "Val4", "연락처", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGTelList, "Val5", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGTelList, "Val6", "시행일", GetType(System.String), "")
            Case LawViewDataListType.LawPGLink
                AddColumns(LawViewDataListType.LawPGLink, "Val1", "번호", GetType(System.Int32), 0)
                AddColumns(LawViewDataListType.LawPGLink, "Val2", "대상구문", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val3", "대상조문", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val4", "연결법령명", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val5", "연결조문", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val6", "내용보기", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val7", "삭제", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val8", "구분", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val9", "시행일", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val10", "링크구분", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGLink, "Val11", "링크법령주소", GetType(System.String), "")
            Case LawViewDataListType.LawPGHistoryList
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val1", "번호", GetType(System.Int32), 0)
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val2", "법령명", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val3", "공포번호", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val4", "공포일자", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val5", "시행일자", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val6", "개정구분", GetType(System.String), "")
                AddColumns(LawViewDataListType.LawPGHistoryList, "Val7", "법령종류", GetType(System.String), "")

            Case LawViewDataListType.LawPGEFDate
                ' These columns use descriptive names instead of ValN, and AddRowLawPGEFDate
                ' addresses them by those names.
                AddColumns(LawViewDataListType.LawPGEFDate, "BASIC_YN", "기본시행일 여부", GetType(String), "") '기본시행일여부
                AddColumns(LawViewDataListType.LawPGEFDate, "DATE_TYPE", "시행일 유형", GetType(String), "") '시행일 유형
                AddColumns(LawViewDataListType.LawPGEFDate, "CONDITION_DATE", "단서시행유형", GetType(String), "") ''단서시행유형 
                AddColumns(LawViewDataListType.LawPGEFDate, "DATE", "시행일", GetType(String), "") '시행일
                AddColumns(LawViewDataListType.LawPGEFDate, "JOMUN", "조문번호", GetType(String), "") '적용조문번호
                AddColumns(LawViewDataListType.LawPGEFDate, "EF_YD_ORI", "시행일", GetType(String), "") '연월일시행일
                AddColumns(LawViewDataListType.LawPGEFDate, "ORI_CONTENTS", "내용", GetType(String), "") '원문내역

            ' These columns are added only once a PGValidDate table exists, because AddColumns
            ' looks the table up first.
            Case LawViewDataListType.LawPGValidDate
                AddColumns(LawViewDataListType.LawPGValidDate, "Val1", "번호", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGValidDate, "Val2", "시행일", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGValidDate, "Val3", "조문번호", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGValidDate, "Val4", "단서조항", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGValidDate, "Val5", "유효기간", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGValidDate, "Val6", "조문번호", GetType(String), "")

            Case LawViewDataListType.LawPGRevisionInfo
                '조문별 개정 내용
                AddColumns(LawViewDataListType.LawPGRevisionInfo, "JOMUN", "조문번호", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGRevisionInfo, "TYPE", "개정유형", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGRevisionInfo, "BEFORE", "개정전", GetType(String), "")
                AddColumns(LawViewDataListType.LawPGRevisionInfo, "AFTER", "개정전", GetType(String), "")
        End Select
    End Sub

    ''' <summary>
    ''' 별칙 등 법령조문-시행일 테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawPGEFDate(ByVal JOMUN As String, ByVal PGDATE As String, ByVal BASIC_YN As String, ByVal DATE_TYPE As String, ByVal CONDITION_DATE As String, ByVal ori_contents As String)
        ' Uses the table the constructor built under the PGEEFDate name. When PGDATE is already
        ' present, the new row is folded into the existing one instead of being added.
        Dim dtEF As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGEFDate))

        Try

            ' exists is set to False when a row with the same date is found, so a new row is
            ' added only for a date not yet in the table.
            Dim exists As Boolean = True
            Dim row As DataRow

            If dtEF.Rows.Count > 0 Then
                For Each row In dtEF.Rows
                    ' Every row with this date is merged, not just the first. The other arguments
                    ' of this call are ignored for matched rows; only JOMUN is combined.
                    If row("DATE") = PGDATE Then
                        exists = False
                        Dim trimval As String
                        Dim val1 As String
                        Dim val2 As String
                        Dim addStr As String = ""

                        trimval = UtilString.TrimAll(row("JOMUN"))
                        val1 = trimval


                        val2 = UtilString.TrimAll(JOMUN)
                        ' A row whose article text is 기본 keeps it unchanged, and the new article
                        ' is not merged into it.
                        If val1 <> "기본" Then
                            ' Example: existing 제1조 and new 제3조 give 제1조,제3조. If only one side is
                            ' empty after TrimAll, the other is kept alone. If both are empty, the
                            ' row's JOMUN becomes an empty string.
                            If val1.Length > 0 And val2.Length > 0 Then
                                addStr = val1 & "," & val2
                            ElseIf val1.Length = 0 And val2.Length > 0 Then
                                addStr = val2
                            ElseIf val1.Length > 0 And val2.Length = 0 Then
                                addStr = val1
                            End If
                            row("JOMUN") = addStr
                        End If
                    End If
                Next
            End If

            ' New rows leave EF_YD_ORI at its empty default; only the six passed values are
            ' written.
            If exists = True Then
                Dim dr As DataRow = dtEF.NewRow()

                dr("JOMUN") = JOMUN
                dr("DATE") = PGDATE
                dr("BASIC_YN") = BASIC_YN
                dr("DATE_TYPE") = DATE_TYPE
                dr("CONDITION_DATE") = CONDITION_DATE

                dr("ORI_CONTENTS") = ori_contents
                dtEF.Rows.Add(dr)
            End If
        Catch ex1 As System.Threading.ThreadAbortException

        Catch ex2 As System.Threading.ThreadInterruptedException

        Catch ex3 As Exception
            Throw ex3
        End Try

    End Sub

    ''' <summary>
    ''' 조문별 개정 내용 관리 테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawPGRevisionInfo(ByVal JOMUN As String, ByVal TYPE As String, ByVal BEFORE As String, ByVal AFTER As String)
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ' Ordinals 0 to 3 are JOMUN, TYPE, BEFORE and AFTER in the order CreateColumn adds them.
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGRevisionInfo))
        rowData = table.NewRow()

        rowData.Item(0) = JOMUN
        rowData.Item(1) = TYPE
        rowData.Item(2) = BEFORE
        rowData.Item(3) = AFTER

        table.Rows.Add(rowData)
    End Sub


    ''' <summary>
    ''' 사무처연락처관리 테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawPGTelList(ByVal NO As Integer, ByVal JoMunNo As String, ByVal Div As String, ByVal Tel As String, ByVal dtStr As String)
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ' Arguments go to Val1 through Val4 in order, and dtStr goes to Val6 (시행일).
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGTelList))
        rowData = table.NewRow()

        rowData.Item(0) = NO
        rowData.Item(1) = JoMunNo
        rowData.Item(2) = Div
        rowData.Item(3) = Tel
        ' Every contact row gets the fixed text 삭제 in its 삭제 column instead of a caller value.
        rowData.Item(4) = "삭제"
        rowData.Item(5) = dtStr
        table.Rows.Add(rowData)
    End Sub

    ''' <summary>
    ''' 다른법령 연결관리 테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawPGLink(ByVal NO As Integer, ByVal TargetGumun As String, ByVal TargetJomun As String, ByVal LinkLawName As String, ByVal LinkJomun As String, ByVal GB As String, ByVal EFDate As String, ByVal linkType As String, ByVal linkLawStr As String)
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ' Arguments fill ordinals 0 to 10 in column order, except ordinals 5 and 6, which always
        ' receive the fixed texts 내용보기 and 삭제.
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGLink))

        rowData = table.NewRow()

        rowData.Item(0) = NO
        rowData.Item(1) = TargetGumun
        rowData.Item(2) = TargetJomun
        rowData.Item(3) = LinkLawName
        rowData.Item(4) = LinkJomun
        rowData.Item(5) = "내용보기"
        rowData.Item(6) = "삭제"
        rowData.Item(7) = GB
        rowData.Item(8) = EFDate
        rowData.Item(9) = linkType
        rowData.Item(10) = linkLawStr
        table.Rows.Add(rowData)

    End Sub


    ''' <summary>
    ''' 단서 시행조항 관리  테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawValidDate(ByVal no As Integer, ByVal efYd As String, ByVal joIndexDesc As String, ByVal tailText As String, ByVal validDate As String, ByVal requestIndex As String)
        ' Expects a PGValidDate table to exist already, for example after a request through the
        ' default DataTable property, because this method neither creates one nor adds columns.
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ''유효기간 조항 관리
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGValidDate))
        rowData = table.NewRow()

        ' A number of zero or less is replaced by the next position. With three rows already
        ' present, no = 0 becomes 4, which is stored as text in the String column Val1.
        If no <= 0 Then
            no = table.Rows.Count + 1
        End If
        rowData.Item(0) = no
        rowData.Item(1) = efYd
        rowData.Item(2) = joIndexDesc
        rowData.Item(3) = tailText
        rowData.Item(4) = validDate
        rowData.Item(5) = requestIndex

        table.Rows.Add(rowData)
    End Sub


    ''' <summary>
    ''' 법령연혁관리 테이블(법령기본정보 화면)
    ''' </summary>
    Public Sub AddRowLawPGHistoryList(ByVal NO As Integer, ByVal LawType As String, ByVal ANCNo As String, ByVal ANCDate As String, ByVal EFDate As String, ByVal LawRevType As String, ByVal LawLsClsNm As String)
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ' Values go by position: LawType lands in Val2 (법령명) and LawLsClsNm in Val7 (법령종류).
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawPGHistoryList)) 'PGHistoryList
        rowData = table.NewRow()

        rowData.Item(0) = NO
        rowData.Item(1) = LawType
        rowData.Item(2) = ANCNo
        rowData.Item(3) = ANCDate
        rowData.Item(4) = EFDate
        rowData.Item(5) = LawRevType
        rowData.Item(6) = LawLsClsNm

        table.Rows.Add(rowData)
    End Sub


    Public Sub AddRowLawJoMunList(ByVal lawViewErrorData As LawViewDataListType, ByVal SelectJoMun As Boolean, ByVal JoMun As String, ByVal schPrefixContetns As String)
        Dim table As DataTable = Nothing

        Dim rowData As DataRow = Nothing

        ' The table is always JoMunList, whatever list type is passed in.
        table = Me.DataSet.Tables(LawViewDataTypeString(LawViewDataListType.LawJoMunList)) 'JoMunList
        rowData = table.NewRow()
        rowData.Item(0) = SelectJoMun
        rowData.Item(1) = JoMun
        rowData.Item(2) = ""
        ' Ordinal 3 (Val4, 삭제) is not written, so it keeps its empty default, and
        ' schPrefixContetns goes to Val6 (공포예정).
        rowData.Item(4) = ""
        rowData.Item(5) = schPrefixContetns

        table.Rows.Add(rowData)
    End Sub


    ''' <summary>
    ''' Columns 자동 생성
    ''' </summary>
    Public Sub AddColumns(ByVal lawViewErrorData As LawViewDataListType, ByVal ColName As String, ByVal Caption As String, ByVal DataType As Type, ByVal DefaultValue As Object)
        Dim table As DataTable = Nothing

        Dim column As DataColumn = Nothing

        ' The named table must already be in the DataSet; this method does not create it.
        table = Me.DataSet.Tables(LawViewDataTypeString(lawViewErrorData))
        column = New DataColumn

        column.DataType = DataType
        column.ColumnName = ColName
        column.Caption = Caption
        column.DefaultValue = DefaultValue

        ' The column is added only when no column of that name exists, which makes repeated
        ' CreateColumn calls harmless. An existing column is never updated with a new type,
        ' caption or default.
        If table.Columns.IndexOf(ColName) < 0 Then
            table.Columns.Add(column)
        End If
    End Sub

    ''' <summary>
    ''' 오류 및 경고 목록 행 추가
    ''' </summary>
    ''' <param name="ErrorType">ErrorType</param>
    Public Sub AddRowItemInErrorList(ByVal ErrorType As ErrorType, ByVal rowNumber As Integer, ByVal errorTypeDesc As String, ByVal indexDesc As String, ByVal Content As String, ByVal location As Integer, ByVal LawWorkDetType As LawWorkDetType, Optional ByVal hyperLink As Boolean = False, Optional ByVal revJo As String = "")
        Try
            ''카운트 처리해서 넣어준다....
            Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.ErrorPopList))

            ' Counts rows of the same ErrorType so the new row gets the next number in that group.
            ' Example: with two 경고 rows and one 오류 row present, a new 경고 row gets 3.
            Dim iCount As Integer = 1
            For rowIdx As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(rowIdx)

                ''같은 내용 추가 금지!!
                If dr.Item(0) = ErrorType.ToString Then
                    ' An entry whose type, 오류항목, 조문번호, 오류내용 and Val9 all match an existing row is
                    ' dropped without any change to the table.
                    If dr.Item(2) = errorTypeDesc And dr.Item(3) = indexDesc And dr.Item(4) = Content And dr.Item(8) = revJo Then
                        Exit Sub
                    Else
                        iCount += 1
                    End If
                End If
            Next

            Dim rowData As DataRow = dt.NewRow()

            ' The enum goes into the String column Val1, and the Boolean hyperLink is written into
            ' Val8 as text.
            rowData.Item(0) = ErrorType
            rowData.Item(1) = iCount
            rowData.Item(2) = errorTypeDesc
            rowData.Item(3) = indexDesc
            rowData.Item(4) = Content
            rowData.Item(5) = location
            rowData.Item(6) = LawWorkDetType
            rowData.Item(7) = hyperLink
            rowData.Item(8) = revJo

            If dt.Rows.Count = 0 Then
                dt.Rows.Add(rowData)
            Else

                Dim isInserted As Boolean = False
                For rowIdx As Integer = 0 To dt.Rows.Count - 1
                    Dim dr As DataRow = dt.Rows(rowIdx)
                    ' For 오류 and 개정문 every row is skipped, so those entries always land at the end
                    ' in arrival order.
                    If ErrorType = LawEditor.FrameWork.Com.ErrorType.오류 Or ErrorType = LawEditor.FrameWork.Com.ErrorType.개정문 Then
                        Continue For
                    End If
                    ' Other types go before the first row whose location is 0 or greater than
                    ' theirs. Example: with locations 10, 30 and 0, a new entry at 20 is inserted
                    ' at index 1, which keeps them ordered by position ahead of location-0 rows.
                    If dr.Item(5) = 0 Or dr.Item(5) > location Then
                        dt.Rows.InsertAt(rowData, rowIdx)
                        isInserted = True
                        Exit For
                    End If
                Next

                If isInserted = False Then
                    dt.Rows.Add(rowData)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes by index in the table's current order; an index outside the rows throws. The Val2
    ''' numbers of the remaining rows are not renumbered.
    ''' </summary>
    Public Sub deleteRowItemInErrorList(ByVal rowIdx As Integer)

        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.ErrorPopList))
        Dim dr As DataRow = dt.NewRow()

        dt.Rows.RemoveAt(rowIdx)
    End Sub

    ''' <summary>
    ''' 오류 및 경고 목록 구분에 따라 삭제
    ''' </summary>
    ''' <param name="LawViewData">LawViewDataListType</param>
    ''' <param name="errorType">ErrorType</param>
    Public Sub DeleteAllErrorRowList(ByVal LawViewData As LawViewDataListType, ByVal errorType As ErrorType)
        ' Filters on Val1, so the table chosen by LawViewData must have a Val1 column. For 오류,
        ' rows whose Val1 is null are removed as well.
        Dim sSearchStr As String = "Val1 = '" & errorType.ToString & "'"

        If errorType = LawEditor.FrameWork.Com.ErrorType.오류 Then
            sSearchStr = sSearchStr & " OR " & "Val1 = '오류'" & " OR " & "Val1 is null"
        End If

        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewData))
        ' Select returns a separate array, so rows can be removed from the table while looping
        ' over that array.
        Dim rows As DataRow() = dt.Select(sSearchStr)

        For Each row As DataRow In rows
            DataSet.Tables(LawViewDataTypeString(LawViewData)).Rows.Remove(row)

        Next
    End Sub

    ''' <summary>
    ''' 바로고침  행 추가
    ''' </summary>
    Public Sub AddRowItemDiffCommandDiffList(ByVal rowNumber As Integer, ByVal indexDesc As String, ByVal revisionTypeDesc As String, ByVal errroContents As String, ByVal commandDesc As String, ByVal location As Integer, ByVal LawWorkDetType As LawWorkDetType, Optional ByVal command As String = "")
        ' Goes through the default DataTable property, so the table and its columns are created if
        ' missing.
        Dim dt As DataTable = Me.DataTable(LawViewDataListType.ErrorPopList)
        Dim dr As DataRow = dt.NewRow()

        ' Always marked 오류, with no duplicate check or position ordering; the caller's rowNumber
        ' is used as given and the row is appended.
        dr.Item(0) = ErrorType.오류
        dr.Item(1) = rowNumber
        dr.Item(2) = revisionTypeDesc
        dr.Item(3) = indexDesc
        dr.Item(4) = errroContents
        dr.Item(5) = location
        dr.Item(6) = LawWorkDetType
        dr.Item(7) = commandDesc
        dr.Item(8) = command

        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' 모니터 목록 행 추가
    ''' </summary>
    ''' <param name="Location">위치</param>
    ''' <param name="GetEvent">이벤트</param>
    ''' <param name="Position">위치</param>
    ''' <param name="Content">내용</param>
    ''' <param name="Getdt">발생일시</param>
    Public Sub AddRowItemProcessList(ByVal Location As String, ByVal GetEvent As String, ByVal Position As String, ByVal Content As String, ByVal Getdt As String)
        ' Rows are appended in call order, and the sixth column always receives 삭제.
        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.ProcessList))
        Dim dr As DataRow = dt.NewRow()
        dr.Item(0) = Location
        dr.Item(1) = GetEvent
        dr.Item(2) = Position
        dr.Item(3) = Content
        dr.Item(4) = Getdt
        dr.Item(5) = "삭제"
        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' 용어 목록 행 추가
    ''' </summary>
    ''' <param name="CurrenTerm">현행 용어</param>
    ''' <param name="RevisionTerm">개정 용어</param>
    Public Sub AddRowItemTermList(ByVal CurrenTerm As String, ByVal RevisionTerm As String, Optional ByVal lawRevPartType As LawRevPartType = LawRevPartType.CHGW_REVT)
        ''카운트 처리해서 넣어준다....
        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.TermList))
        Dim iCount As Integer = 1

        Dim dr As DataRow = dt.NewRow()
        Dim kindLabel As String = "자구변경"
        If lawRevPartType = LawRevPartType.MOVE_REVT Then kindLabel = "조문이동"

        ' First attempt follows TermList's column order (Val6 first). The number is the row count
        ' plus one, so rows are numbered 1, 2, 3 in insertion order.
        Try
            dr.Item(0) = kindLabel
            dr.Item(1) = CurrenTerm
            dr.Item(2) = RevisionTerm
            dr.Item(3) = "삭제"
            dr.Item(4) = lawRevPartType
            dr.Item(5) = dt.Rows.Count + 1
        Catch ex As Exception
            ' If any write fails, the row is refilled for a Val1-first layout with the kind label
            ' at ordinal 5. The last fallback leaves the kind label out entirely. Cells written by
            ' an earlier attempt stay unless overwritten.
            Try
                dr.Item(0) = CurrenTerm
                dr.Item(1) = RevisionTerm
                dr.Item(2) = "삭제"
                dr.Item(5) = kindLabel
                dr.Item(3) = lawRevPartType
                dr.Item(4) = dt.Rows.Count + 1

            Catch ex1 As Exception
                dr.Item(0) = CurrenTerm
                dr.Item(1) = RevisionTerm
                dr.Item(2) = "삭제"
                dr.Item(3) = lawRevPartType
                dr.Item(4) = dt.Rows.Count + 1

            End Try
        End Try

        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' 용어 목록 행 추가
    ''' </summary>
    ''' <param name="CurrenTerm">현행 용어</param>
    ''' <param name="RevisionTerm">개정 용어</param>
    Public Sub AddRowItemBundleRevisionTermList(ByVal CurrenTerm As String, ByVal RevisionTerm As String, ByVal state As String, Optional ByVal lawRevPartType As LawRevPartType = LawRevPartType.CHGW_REVT)
        ''카운트 처리해서 넣어준다....
        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.BundleRevisionTermList))

        ' Unlike most add methods, this one rebuilds its table and columns when the current
        ' DataSet lacks it.
        If dt Is Nothing Then
            dt = New DataTable(LawViewDataTypeString(LawViewDataListType.BundleRevisionTermList))
            DataSet.Tables.Add(dt)
            CreateColumn(LawViewDataListType.BundleRevisionTermList)
        End If
        Dim iCount As Integer = 1

        Dim dr As DataRow = dt.NewRow()
        dr.Item(0) = CurrenTerm
        dr.Item(1) = RevisionTerm
        dr.Item(2) = "삭제"
        ' Numbers follow row count, so the first row gets 1. getAllPartRevTermList later reads
        ' ordinals 0 and 1 written here.
        dr.Item(3) = dt.Rows.Count + 1

        ' A failure writing the state column is ignored, and the row is still added without it;
        ' Val6 (기타) keeps its empty default.
        Try
            dr.Item(4) = state
        Catch ex As Exception
        End Try

        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' 범위선택 목록 행 추가
    ''' </summary>
    ''' <param name="kind1">법령구분</param>
    Public Sub AddRowItemRangeList(ByVal kind1 As String)
        Dim dt As DataTable = DataSet.Tables(LawViewDataTypeString(LawViewDataListType.RangeList))
        Dim dr As DataRow = dt.NewRow()
        ' New range rows always start unselected.
        dr.Item(0) = False
        dr.Item(1) = kind1
        dt.Rows.Add(dr)
    End Sub

    Public Function ShallowCopy() As LawViewDataTable
        ' MemberwiseClone copies only the field, so the copy and the original share one DataSet,
        ' and row changes through either are seen by both. Assigning a new DataSet to one of them
        ' does not affect the other.
        Dim vClone As LawViewDataTable = Me.MemberwiseClone
        Return vClone
    End Function

End Class
