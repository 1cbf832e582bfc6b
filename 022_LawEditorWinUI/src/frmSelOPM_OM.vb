' Lets the user pick decree names by checking rows in a grid. LoadTableColumnData builds a
' two-column table and binds it to the grid: a checked flag, and a name that serves as the primary
' key. The table holds 총리령 followed by organization names from a web request. On load, DefaultChk
' checks one default row; FineChkOPM_OMList can instead reload the table and check names from a
' comma-separated string. On confirm, ReturnWordList joins the checked names into LawOMRangeItems
' of the workspace data given to the constructor.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' 총리령/부령 선택
''' </summary>
Public Class frmSelOPM_OM
    ''' <summary>
    ''' 워크스페이스 목록
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList
    ''' <summary>
    ''' 생성자
    ''' </summary>
    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        MyBase.New()
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        ' Runs after InitializeComponent, so the control collection is already populated.
        LawFormInit(Me.Controls)
    End Sub
    Dim _OpenFormChk As Boolean = True

    Public Property onOpenFormChk() As String
        Get
            Return _OpenFormChk
        End Get
        Set(ByVal value As String)
            _OpenFormChk = Value
        End Set
    End Property

    ''' <summary>
    ''' 화면로드 함수
    ''' </summary>
    Private Sub frmSelOPM_OM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the flag is false, the grid stays unbound here until LoadTableColumnData or
        ' FineChkOPM_OMList is called.
        If onOpenFormChk Then
            LoadTableColumnData()
            DefaultChk()
        End If
    End Sub
    ''' <summary>
    ''' 시행령 리턴
    ''' </summary>
    Private Sub ReturnWordList()
        Dim GetValue As String = ""
        Dim Dtable As DataTable = GrdOPM_OMList.DataSource
        ' The inner loop visits every row and advances i once per row, so the outer body runs a
        ' single time.
        For i As Integer = 0 To Dtable.Rows.Count - 1
            If i >= Dtable.Rows.Count Then Exit For
            For Each itemC As DataRow In Dtable.Rows
                If itemC(0) = True Then
                    ' Column 0 is the check flag and column 1 the name. For example, checked 총리령
                    ' and Y give "총리령,Y," and the Substring below trims it to "총리령,Y".
                    GetValue &= itemC(1) & ","
                End If
                i += 1
            Next
        Next
        ' With nothing checked the range is cleared and this method leaves the form open; the
        ' confirm handler closes it in either case.
        If GetValue = "" Then
            workspaceDataList.LawViewMainLawDataList.LawOMRangeItems = Nothing
        Else
            workspaceDataList.LawViewMainLawDataList.LawOMRangeItems = GetValue.Substring(0, GetValue.Length - 1)
            Me.Close()
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' 총리령/부령 범위 체크
    ''' </summary>
    Public Sub FineChkOPM_OMList(ByVal SameValue As String)
        LoadTableColumnData()
        Dim Dtable As DataTable = GrdOPM_OMList.DataSource
        ' For example, "총리령,A" is split into two names, each looked up by primary key; names
        ' absent from the table are skipped.
        Dim Splitnewslist() = SameValue.Split(",")
        For setnewslistdata As Integer = 0 To Splitnewslist.Length - 1
            Dim rowdata As DataRow = Dtable.Rows.Find(Splitnewslist(setnewslistdata))
            If rowdata IsNot Nothing Then
                ' Looks the row up again by its own name and checks it only when that name is
                ' non-empty.
                If Dtable.Rows.Find(rowdata(1).ToString())(1) <> "" Then
                    Dtable.Rows.Find(rowdata(1).ToString())(0) = True
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' 총리령/부령 기본 선택
    ''' </summary>
    Private Sub DefaultChk()
        Dim Dtable As DataTable = GrdOPM_OMList.DataSource
        Dim DefaultData As String = String.Empty

        ' For 대통령령 the default is the type name from GetLawTypeData; otherwise it is LawCPTOFINM
        ' with 령 appended, so a value X gives X령.
        If workspaceDataList.LawViewMainLawDataList.LawType = FrameWork.Com.LawType.대통령령 Then
            DefaultData = UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.lawtypeName, True)
        Else
            DefaultData = String.Format("{0}{1}", workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, "령")
        End If

        ' Each pass repeats the same lookup, so at most one row ends up checked.
        For i As Integer = 0 To Dtable.Rows.Count - 1
            Dim rowdata As DataRow = Dtable.Rows.Find(DefaultData)
            If rowdata IsNot Nothing Then
                If Dtable.Rows.Find(rowdata(1).ToString())(1) <> "" Then
                    Dtable.Rows.Find(rowdata(1).ToString())(0) = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' 총리령/부령 여부 리스트 로드
    ''' </summary>
    Public Sub LoadTableColumnData()
        Dim GrdTable As DataTable
        Dim ItemColumn As DataColumn
        Dim CloumnKeys(0) As DataColumn
        Dim dt As New DataTable

        ItemColumn = New DataColumn
        ItemColumn.DataType = System.Type.GetType("System.Boolean")
        ItemColumn.ColumnName = "Val1"
        dt.Columns.Add(ItemColumn)

        ItemColumn = New DataColumn
        CloumnKeys(0) = ItemColumn
        ItemColumn.ColumnName = "Val2"
        dt.Columns.Add(ItemColumn)

        ' Keying on Val2 lets Rows.Find search by name; a duplicate name from the service makes
        ' Rows.Add throw.
        dt.PrimaryKey = CloumnKeys
        GrdTable = dt

        ' 총리령 is always the first row, ahead of the fetched organizations.
        Dim NewTableRow As DataRow = GrdTable.NewRow
        NewTableRow(0) = False
        NewTableRow(1) = "총리령"
        GrdTable.Rows.Add(NewTableRow)

        Dim Helper As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.GetLawDeptTable, FrameWork.Com.HttpWebHelper.HttpWebServerType.Default)
        Helper.WebParameter.Add("ORG_NM", "")
        Dim itemtable As DataTable = Helper.HttpWebRequest
        For Each item As DataRow In itemtable.Rows
            NewTableRow = GrdTable.NewRow
            NewTableRow(0) = False
            ' Each row returned by the request supplies its ORG_NM column as a name, unchecked.
            NewTableRow(1) = item("ORG_NM")
            GrdTable.Rows.Add(NewTableRow)
        Next
        ' Binding a fresh table discards any checks made before.
        GrdOPM_OMList.DataSource = GrdTable

    End Sub
    ''' <summary>
    ''' 총리령/부령 확인
    ''' </summary>
    Private Sub BtnCofirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCofirm.Click
        If GrdOPM_OMList.DataSource Is Nothing Then
            Return
        End If
        ' Moves focus out of the grid before its table is read.
        PanelControl1.Select()

        ReturnWordList()
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' 총리령/부령 닫기
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Closes without writing back, so LawOMRangeItems keeps its earlier value.
        Me.Close()
    End Sub

End Class
