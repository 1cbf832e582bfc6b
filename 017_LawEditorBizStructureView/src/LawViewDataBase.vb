' Provides the base for views that each show one slice of a shared law document. The owner's
' _LawViewLawData holds every entry, and each derived view copies the entries it shows into its
' own working list during construction, through the overridable SetLawViewWorkData. The read
' methods sort and present that working list in place. Move and remove here, and add and insert in
' the derived views, write to the owner's list and set its LawFileModify flag. The working list is
' a separate list holding the same entry objects, so order and field changes show in both, but
' added or removed entries show only in the owner's list until the working list is rebuilt.
Imports System.Data
Imports LawEditor.FrameWork.Com

Public MustInherit Class LawViewDataBase
    Implements LawViewDataUtil

    ''' <summary>
    ''' Owner of the full entry list shared by every view, of the key creator, and of the
    ''' LawFileModify flag.
    ''' </summary>
    Public Property _LawViewMainLawData As LawViewMainLawData
    ''' <summary>
    ''' Working subset filled by SetLawViewWorkData. Sorting, the grid table, InsertDataOrderMove
    ''' and the derived GetLawData lookups all read this list.
    ''' </summary>
    Public Property _LawViewLawData As List(Of LawViewMainLawDataSub)
    ''' <summary>
    ''' Fixed by the derived constructor. It selects which entries belong to the view and whether
    ''' the AT/FM display rules in GetLawDataTable apply.
    ''' </summary>
    Public Property _LawViewType As LawViewType

    ''' <summary>
    ''' LawDataRemoveALL matches this exactly against each entry's EFDate, and the AT view may
    ''' rewrite it to yyyyMMdd while building its working list.
    ''' </summary>
    Public Property _EFDate As String = ""

    ''' <summary>
    ''' The comparison of the Windows shell (shlwapi's StrCmpLogicalW, not to be had off Windows),
    ''' done here: digit runs compare as numbers and the rest ignores case, so "제2조" sorts
    ''' before "제10조". Both sort routines below use it.
    ''' </summary>
    Public Shared Function StrCmpLogicalW(ByVal s1 As String, ByVal s2 As String) As Integer
        ' If(s, "") lets Nothing compare like an empty string. With a capturing group, Regex.Split
        ' keeps the digit runs, so "제10조" gives {"제", "10", "조"} and "12a" gives {"", "12", "a"};
        ' a leading digit run therefore still lands at index 1.
        Dim parts1 As String() = Text.RegularExpressions.Regex.Split(If(s1, ""), "(\d+)")
        Dim parts2 As String() = Text.RegularExpressions.Regex.Split(If(s2, ""), "(\d+)")
        For i As Integer = 0 To Math.Min(parts1.Length, parts2.Length) - 1
            ' Split keeps the digit runs at the odd places.
            Dim a As String = If(i Mod 2 = 1, parts1(i).TrimStart("0"c), parts1(i))
            Dim b As String = If(i Mod 2 = 1, parts2(i).TrimStart("0"c), parts2(i))
            ' Once leading zeros are dropped, digit runs compare first by length and then
            ' ordinally, which matches numeric order at any size without parsing. "10" against "2"
            ' is length 2 against 1, so "제10조" sorts after "제2조", while "007" and "7" compare
            ' equal. Text parts compare case-insensitively with the current culture.
            Dim result As Integer = If(i Mod 2 = 1, If(a.Length <> b.Length, a.Length.CompareTo(b.Length), String.CompareOrdinal(a, b)), String.Compare(a, b, True))
            ' Math.Sign reduces the result to -1, 0 or 1.
            If result <> 0 Then Return Math.Sign(result)
        Next
        ' When every shared part is equal, the one with fewer parts sorts first. "abc" splits into
        ' one part and "abc1" into three, so "abc" comes first.
        Return parts1.Length.CompareTo(parts2.Length)
    End Function

#Region "protected"

    ''' <summary>
    ''' The fields are assigned before SetLawViewWorkData runs because the derived override reads
    ''' them. That override runs inside this base constructor, before any initializers of the
    ''' derived class.
    ''' </summary>
    Sub New(ByVal LawViewMainLawData As LawViewMainLawData, ByVal lawViewType As LawViewType, ByVal EFDate As String)
        _LawViewMainLawData = LawViewMainLawData
        _LawViewType = lawViewType
        _EFDate = EFDate
        '-- 뷰 데이타 설정
        SetLawViewWorkData()
    End Sub

    '타입 별 뷰 데이타 setting
    Public MustOverride Sub SetLawViewWorkData()

    ''' <summary>
    ''' Adds one editable, non-unique column. ColName is the name that rows are indexed by, Caption
    ''' is the display text, and DataType limits the values the column accepts.
    ''' </summary>
    Protected Sub AddColumns(ByRef table As DataTable, ByVal ColName As String, ByVal Caption As String, ByVal DataType As System.Type) 'DataType 부가 추가 2012 06 07
        Dim dc As New DataColumn
        dc.DataType = DataType
        dc.ColumnName = ColName
        dc.AutoIncrement = False
        dc.Caption = Caption
        dc.ReadOnly = False
        dc.Unique = False
        table.Columns.Add(dc)
    End Sub


#End Region

#Region "abstract"
    ''' <summary>
    ''' Each derived view decides how LawKey selects the entry and which file slots are copied from
    ''' the BODY entry.
    ''' </summary>
    Public MustOverride Function GetLawData(Optional ByVal LawKey As String = "") As LawViewMainLawDataSub Implements LawViewDataUtil.GetLawData

    ''' <summary>
    ''' Adds a new entry ordered right after the entry named by LawKey, using InsertDataOrderMove.
    ''' </summary>
    Public MustOverride Sub LawDataInsert(ByVal LawKey As String, ByVal LawTitle As String, ByVal LawItemName As String, ByVal HwpView As Boolean, ByVal HwpData As String, ByVal HwpDataWebUrlOrg As String, ByVal HwpDataWebUrlMod As String, ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType, ByVal LawViewDataFileType As FrameWork.Com.LawViewDataFileType, Optional LawRevPartType As LawRevPartType = LawRevPartType.NEW_REVT, Optional ByVal EFDate As String = "") Implements LawViewDataUtil.LawDataInsert

    ''' <summary>
    ''' Appends a new entry to the owner's list and returns the key created for it.
    ''' </summary>
    Public MustOverride Function LawDataAdd(ByVal LawTitle As String, ByVal LawItemName As String, Optional ByVal HwpView As Boolean = True, Optional ByVal HwpData As String = "", Optional ByVal HwpDataWebUrlOrg As String = "", Optional ByVal HwpDataWebUrlMod As String = "", Optional ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType = FrameWork.Com.LawViewDataFileStateType.Base, Optional ByVal File_Type As FrameWork.Com.LawViewDataFileType = FrameWork.Com.LawViewDataFileType.Hwp, Optional LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String Implements LawViewDataUtil.LawDataAdd

#End Region

#Region "Table"
    ''' <summary>
    ''' Makes room for an entry right after LawKey and returns its order, which is the anchor
    ''' order + 1. Every entry ordered after the anchor in the working list is shifted up by one. The
    ''' working list holds the same entries as the shared list, so the shift shows there too.
    ''' Example: anchor order 4, following orders 5 and 6 become 6 and 7, and 5 is returned.
    ''' Throws on a blank key. An unknown key shifts nothing and returns 0.
    ''' </summary>
    Protected Function InsertDataOrderMove(ByVal LawKey As String) As Object
        Dim bFound As Boolean = False

        ' LawKey must not be Nothing, because ToString on Nothing fails before the blank check is
        ' reached. The message names the view type through UtilLawTypeNameCode.
        If LawKey.ToString().Trim() = "" Then Throw New ExceptionLaw(String.Format("{0}을 삽입 할 수 없습니다. 다시 시도하세요.[LawKey NON]", UtilLawTypeNameCode.GetLawTypeData(_LawViewType, LawTypeDataUtil.TypeStringType.Name, True)))

        Dim insertOrder As Integer
        Dim lastOrder As Integer

        ' If several entries carry LawKey, the last one found sets insertOrder.
        For i As Integer = 0 To Me._LawViewLawData.Count - 1
            If Me._LawViewLawData(i).m_law_key = LawKey Then
                bFound = True
                insertOrder = Me._LawViewLawData(i).LawOrder + 1
            End If
        Next

        For i As Integer = 0 To Me._LawViewLawData.Count - 1
            ' Testing >= insertOrder leaves the anchor itself (order insertOrder - 1) and every
            ' earlier entry in place. For an unknown key bFound stays False, so nothing moves.
            If bFound AndAlso Me._LawViewLawData(i).LawOrder >= insertOrder Then
                Me._LawViewLawData(i).LawOrder = Me._LawViewLawData(i).LawOrder + 1
            End If
        Next

        lastOrder = Me._LawViewMainLawData.LawViewDataKeyCreate(_LawViewType)

        Return insertOrder
    End Function
#End Region

    Public Overridable Function GetLawDataList() As List(Of LawViewMainLawDataSub) Implements LawViewDataUtil.GetLawDataList
        ' Sorts the working list in place. The sort key is the first digit run of LawItemName
        ' (empty if it has none), then "_", then the entry key. For example, "제12조" with key K1
        ' gives "12_K1", which StrCmpLogicalW puts after "2_K9". The entry key breaks ties between
        ' equal numbers.
        Me._LawViewLawData.Sort(Function(x As LawViewMainLawDataSub, y As LawViewMainLawDataSub) StrCmpLogicalW(If(IsNothing(Text.RegularExpressions.Regex.Match(x.LawItemName, "\d{1,}")), "0000", Text.RegularExpressions.Regex.Match(x.LawItemName, "\d{1,}").Value.ToString()) & "_" & x.m_law_key, If(IsNothing(Text.RegularExpressions.Regex.Match(x.LawItemName, "\d{1,}")), "0000", Text.RegularExpressions.Regex.Match(y.LawItemName, "\d{1,}").Value.ToString()) & "_" & y.m_law_key))
        ' FindAll with an always-true predicate returns a new list of the same entries, so callers
        ' can add or remove items without changing the working list.
        Return Me._LawViewLawData.FindAll(Function(x As LawViewMainLawDataSub) True)
    End Function

    Public Overridable Function GetLawDataTable() As DataTable Implements LawViewDataUtil.GetLawDataTable

        ' Builds a grid source whose rows follow the working list sorted by LawItemName. The image
        ' columns Val5 to Val7 are declared but not filled in this method.
        Dim dataTable As New DataTable("List1")
        Dim dataRow As DataRow
        Dim index As Integer = 1

        '-- 테이블 설정
        AddColumns(dataTable, "chk", "선택", GetType(Boolean))
        AddColumns(dataTable, "cnt", "번호", GetType(String))
        AddColumns(dataTable, "Val1", "항목", GetType(String))
        AddColumns(dataTable, "Val2", "제목", GetType(String))
        AddColumns(dataTable, "Val3", "개정구분", GetType(String))
        AddColumns(dataTable, "Val4", "파일상태", GetType(LawEditor.FrameWork.Com.LawViewDataFileStateType))
        AddColumns(dataTable, "Val5", "삭제", GetType(System.Drawing.Image))
        AddColumns(dataTable, "Val6", "이동", GetType(System.Drawing.Image))
        AddColumns(dataTable, "Val7", "개정변경", GetType(System.Drawing.Image))
        AddColumns(dataTable, "Val8", "고유키", GetType(String))
        AddColumns(dataTable, "Val9", "현행WEBURL", GetType(String))
        AddColumns(dataTable, "Val10", "비고", GetType(String))
        AddColumns(dataTable, "Val11", "원본Key(LawKeyOrg)", GetType(String))
        AddColumns(dataTable, "Val12", "개정WEBURL", GetType(String))
        AddColumns(dataTable, "Current", "현행컬럼", GetType(String))
        AddColumns(dataTable, "SortColumn", "정렬기준컬럼", GetType(String)) '2013.06.25 최초확정

        ' This sort changes the working list itself and puts "제2조" before "제10조".
        Me._LawViewLawData.Sort(Function(x As LawViewMainLawDataSub, y As LawViewMainLawDataSub) StrCmpLogicalW(x.LawItemName, y.LawItemName))

        '-- 테이터 설정
        For Each lawData As LawViewMainLawDataSub In Me._LawViewLawData.FindAll(Function(x As LawViewMainLawDataSub) True)
            dataRow = dataTable.NewRow()
            dataRow("chk") = lawData.chk
            ' cnt numbers the rows from 1 in sorted order, not from LawOrder.
            dataRow("cnt") = index
            dataRow("Val1") = lawData.LawItemName
            dataRow("Val2") = lawData.LawTitle
            dataRow("Current") = lawData.Current

            ' Only AT and FM views replace display text by revision kind. Deleted entries show "<삭
            ' 제>" as the item, and new ones show "<신 설>" in the current column. Fully revised
            ' entries get a "<전문개정>" title prefix. For full, part and move revisions, LawItemEtc
            ' replaces the item when it is not empty.
            Select Case Me._LawViewType
                Case LawViewType.AT, LawViewType.FM
                    Select Case lawData.LawRevPartType
                        Case LawRevPartType.DEL_REVT
                            dataRow("Val1") = "<삭 제>"
                        Case LawRevPartType.NEW_REVT
                            dataRow("Current") = "<신 설>"
                        Case LawRevPartType.FULL_REVT
                            If Not String.IsNullOrEmpty(lawData.LawItemEtc) AndAlso lawData.LawItemEtc IsNot Nothing Then
                                dataRow("Val1") = lawData.LawItemEtc
                            End If
                            dataRow("Val2") = "<전문개정>" & lawData.LawTitle
                        Case LawRevPartType.PART_REVT, LawRevPartType.MOVE_REVT
                            If Not String.IsNullOrEmpty(lawData.LawItemEtc) Then dataRow("Val1") = lawData.LawItemEtc
                    End Select
            End Select
            dataRow("Val3") = UtilLawTypeNameCode.GetLawTypeData(lawData.LawRevPartType, LawTypeDataUtil.TypeStringType.Name, True)
            dataRow("Val4") = lawData.LawViewDataFileStateType
            dataRow("Val8") = lawData.m_law_key
            ' Both the OriginalJoMun and ModifiedJoMun slots must exist here. Every add and insert path below
            ' creates all five slots.
            dataRow("Val9") = lawData.LawViewHwpData(FrameWork.Com.LawWorkDetType.OriginalJoMun).LawViewHwpDataWebUrl
            ' Val10 always takes the raw LawItemEtc, even when Val1 shows it in place of the item
            ' name.
            dataRow("Val10") = lawData.LawItemEtc
            dataRow("Val11") = lawData.LawKeyOrg
            dataRow("Val12") = lawData.LawViewHwpData(FrameWork.Com.LawWorkDetType.ModifiedJoMun).LawViewHwpDataWebUrl
            dataRow("SortColumn") = lawData.SortColumn

            dataTable.Rows.Add(dataRow)
            index += 1
        Next

        Return dataTable
    End Function

    Public Sub LawDataMove(ByVal LawKey1 As String, ByVal LawKey2 As String, Optional ByVal LawRevPartType As FrameWork.Com.LawRevPartType = FrameWork.Com.LawRevPartType.PART_REVT) Implements LawViewDataUtil.LawDataMove

        ' Swaps the LawOrder values of the two entries in the owner's list. If either key is
        ' missing, Find returns Nothing and reading LawOrder throws NullReferenceException. The
        ' working list sees the swap because it holds the same entries.
        Dim LawKey1_i As Integer = Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) (x.m_law_key = LawKey1)).LawOrder
        Dim LawKey2_i As Integer = Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) (x.m_law_key = LawKey2)).LawOrder
        Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) (x.m_law_key = LawKey1)).LawOrder = LawKey2_i
        Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) (x.m_law_key = LawKey2)).LawOrder = LawKey1_i
        Me._LawViewMainLawData.LawFileModify = True

    End Sub

    Public Sub LawDataRemove(ByVal LawKey As String, Optional ByVal LawRevPartType As FrameWork.Com.LawRevPartType = FrameWork.Com.LawRevPartType.DEL_REVT) Implements LawViewDataUtil.LawDataRemove
        ' Removes every entry with this key from the owner's list only. The working list keeps
        ' that entry until SetLawViewWorkData runs again.
        Me._LawViewMainLawData._LawViewLawData.RemoveAll(Function(x As LawViewMainLawDataSub) x.m_law_key = LawKey)
        Me._LawViewMainLawData.LawFileModify = True
    End Sub

    Public Sub LawDataRemoveALL() Implements LawViewDataUtil.LawDataRemoveALL
        ' Removes only entries of this view type whose EFDate equals _EFDate exactly; entries with
        ' other dates stay. In the AT view, _EFDate may be the rewritten yyyyMMdd value.
        Me._LawViewMainLawData._LawViewLawData.RemoveAll(Function(x As LawViewMainLawDataSub) x.LawViewType = _LawViewType And x.EFDate = _EFDate)
        Me._LawViewMainLawData.LawFileModify = True
    End Sub


End Class
