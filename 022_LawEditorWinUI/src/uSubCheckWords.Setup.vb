' Builds the data behind a term-review panel and moves the editor caret to review results. On load
' it fills the combo boxes and creates column schemas for four shared DataTables. EzLawTerm then
' rebuilds those tables from the review text in LawEditorProgramInfo.wordAnalysis: DataSet splits
' it into source terms (table) and suggestions (table2) under matching keys, DataSet2 converts
' each source term with ConvertRegex, DataSet3 receives all four tables, and FindText positions
' the caret on a grid row. DataSet, DataSet2 and FindText read and write columns by position, so
' SetListColumn must run before EzLawTerm.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraEditors.Repository

Partial Public Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' All four tables are shared by the methods below, and EzLawTerm clears every one of them
    ''' before each rebuild.
    ''' </summary>
    Dim table As DataTable = New DataTable()
    Dim table2 As DataTable = New DataTable()
    Dim table3 As DataTable = New DataTable()
    Dim newTable As DataTable = New DataTable()

    ''' <summary>
    ''' Public position counter. FindText resets it to 0 when a review is restarted and when it
    ''' reaches table3's row count.
    ''' </summary>
    Public cnt As Integer = 0
    Public nextCnt As Integer = 0

    Dim NextWordCnt As Integer = 0
    Dim ChangeCnt As Integer = 0
    Dim ChangeChk As Boolean = False
    Dim Paraidx As Integer = 0
    Dim allChangeCnt As Integer = 0
    Dim allChangeChk As Boolean = False

    Dim RowColorChk As Boolean = False

    Dim choiceRadioGroup As RepositoryItemRadioGroup = New RepositoryItemRadioGroup()

    ''' <summary>
    ''' LawFormInit runs on the designer controls before the editor reference is stored.
    ''' </summary>
    Public Sub New(ByVal MainHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit)


        InitializeComponent()
        LawUtilCom.LawFormInit(Controls)
        HwpCtrl = MainHwpCtrl
    End Sub

    Private Sub uLawEditorSententceExamine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComBoDataSet(CboSearchMethod, CboAppTarget, CboAppMethod)
        LbtnReplaceWord.BackColor = Color.Gray

        ' The schemas are created only here. A call to EzLawTerm that runs before Load would write
        ' rows into tables that have no columns.
        SetListColumn(table, table2, table3, newTable)

    End Sub

    ''' <summary>
    ''' ㅁㅣ리형태의 이지법령에서 사용될  Schema 제작
    ''' 정작(table), 비교용(table2), 최종(table3), 변경된 단어 카운트 저장(newTable)
    ''' </summary>
    ''' <param name="table">정작</param>
    ''' <param name="table2">비교용</param>
    ''' <param name="table3">최종</param>
    ''' <param name="SubListTable">변경된 단어 카운트 저장</param>
    ''' <remarks></remarks>
    Private Sub SetListColumn(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        ' DataSet fills index 0 (key) and index 1 (val1), and DataSet2 fills index 2 (val2) and
        ' index 3 (ChangeWordCnt), so this column order must not change.
        table.Columns.Add("key", GetType(String))
        table.Columns.Add("val1", GetType(String))
        table.Columns.Add("val2", GetType(String))
        table.Columns.Add("ChangeWordCnt", GetType(String))

        table2.Columns.Add("key", GetType(String))
        table2.Columns.Add("val1", GetType(String))
        table2.Columns.Add("val2", GetType(String))

        table3.Columns.Add("key", GetType(String))
        table3.Columns.Add("val1", GetType(String))
        table3.Columns.Add("val2", GetType(String))
        table3.Columns.Add("nList", GetType(String))
        table3.Columns.Add("nPara", GetType(String))
        table3.Columns.Add("nPos", GetType(String))
        table3.Columns.Add("Part", GetType(String))
        table3.Columns.Add("cnt", GetType(String))
        table3.Columns.Add("val1cnt", GetType(String))
        ' This column holds a string array rather than text, so any code that reads it must cast
        ' the value to String().
        table3.Columns.Add("ChangeWordArr", GetType(String()))
        table3.Columns.Add("REGEX", GetType(String))
        table3.Columns.Add("SortIndex", GetType(String))
        table3.Columns.Add("ParentPartSymbol", GetType(String))
        table3.Columns.Add("chk", GetType(Boolean))
        table3.Columns.Add("refinetext", GetType(String))

        newTable.Columns.Add("key", GetType(String))
        newTable.Columns.Add("val1", GetType(String))
        newTable.Columns.Add("val2", GetType(String))
        newTable.Columns.Add("nList", GetType(String))
        newTable.Columns.Add("nPara", GetType(String))
        newTable.Columns.Add("nPos", GetType(String))
        newTable.Columns.Add("Part", GetType(String))
        newTable.Columns.Add("cnt", GetType(String))
        newTable.Columns.Add("val1cnt", GetType(String))
        newTable.Columns.Add("CntColunm", GetType(String))
        newTable.Columns.Add("ParentPartSymbol", GetType(String))
        newTable.Columns.Add("refinetext", GetType(String))
        newTable.Columns.Add("IndexOfVal", GetType(String))
        newTable.Columns.Add("TotalCnt", GetType(Integer))
        newTable.Columns.Add("Color", GetType(System.Drawing.Color))
        ' "state" is index 15 of newTable, the position FindText tests for "변경완료".
        newTable.Columns.Add("state", GetType(String))
    End Sub

    ''' <summary>
    ''' XML 파싱 후 GridView에 SetData 함수
    ''' </summary>
    Public Sub EzLawTerm()

        '기존 Datatables Clear
        table.Clear()
        ' Stale rows are cleared while the schemas are kept, so DataSet can reuse column indexes
        ' without redefining them.
        table2.Clear()
        table3.Clear()
        newTable.Clear()

        '알법검토 TXT 파싱 데이터 SET
        DataSet(table, table2)

        '결과값 ConvertREgex후 Table Set
        DataSet2(table)

        '그리드 뷰에 바인딩할 Datasource Set
        DataSet3(table, table2, table3, newTable)

        '알법 결과물 Find하기
        FindText(True)

    End Sub

    ''' <summary>
    ''' With chk True, the method goes straight to positioning. With chk False, it first asks
    ''' whether to run the review again. Dr defaults to the row focused in GridView3.
    ''' </summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)

            If chk = True Then

            ElseIf chk = False Then
                ' The CType casts below throw an InvalidCastException if the parent form is not a
                ' frmMain.
                Dim result As DialogResult = MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?", MessageHelper.DialogType.YesNo)
                If result = Windows.Forms.DialogResult.No Then
                    ' Choosing No sets this review's workspace tab entry to False and exits
                    ' without moving the caret.
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.Item(LawReviewType.SubCheckWord, 0) = False
                    Exit Sub
                Else
                    cnt = 0

                    '2. Library Class 호출
                    '   넘어온 XML 대한 태깅 처리
                    EzLawTerm()

                    ' The search text is re-applied only when it is not blank after trimming.
                    If TxtSearchWord.Text.Trim() <> "" Then
                        SearchWord()
                    End If

                End If
            End If

            If table3.Rows.Count = 0 Then
                MessageHelper.openMessageBox("검토할 내용이 없습니다.")
                Exit Sub
            End If
            ' For example, with 5 rows in table3 and cnt at 5, cnt wraps to 0.
            If table3.Rows.Count = cnt Then
                cnt = 0
            End If
            If Dr Is Nothing Then

                Dr = Me.GridView3.GetFocusedDataRow()

            End If
            ' A missing row also unbinds GridControl4, so stale detail rows are no longer shown.
            If Dr Is Nothing Then
                MessageHelper.openMessageBox("검토할 내용이 없습니다.")
                GridControl4.DataSource = Nothing
                Exit Sub
            End If

            '검토된 해당 문자열로 찾아가는 로직
            '최근 23번째 원본의 경우 삭제된 데이터를 사용함으로써 수정된 단어를 찾아가는데 문제 발생
            '이지법령 수준이라면 삭제된 문자열에 대한 경우까지 신경쓰기 어려워 보임,,,
            'SetPos 하려는 좌표 및 데이터 Change 전, 변경 전 데이터

            If Dr(15) = "변경완료" Then

                ' The row must have nList, nPara and nPos columns. Rows already marked complete
                ' only get the caret moved to the stored position.
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CheckWord).UtilHwp.SetPos(Dr("nList"), Dr("nPara"), Dr("nPos"))
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CheckWord).UtilHwp.MoveCurrentCaret()

            Else

                ' Rows that are not yet complete also run a forward regex search for val2,
                ' starting from the stored position.
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CheckWord).UtilHwp.SetPos(Dr("nList"), Dr("nPara"), Dr("nPos"))
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CheckWord).UtilHwp.MoveCurrentCaret()

                '복제되었던 검색 시작 시점 저장 변수로 변경
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CheckWord).UtilHwp.findText2(Dr("val2"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_FORWARD, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.REGEX_SEARCH, "")

            End If


    End Sub

    ''' <summary>
    ''' 알법검토TXT 파싱 후 정작(table), 비교용(table2)에 Set
    ''' </summary>
    ''' <param name="table">정작</param>
    ''' <param name="table2">비교용</param>
    ''' <remarks></remarks>
    Private Sub DataSet(ByRef table As DataTable, ByRef table2 As DataTable)

        ' The whole review text is read from a shared property on each call. When it is null, the
        ' NullReferenceException handler below shows a message.
        Dim wordAnalysis As String = LawEditorProgramInfo.wordAnalysis

        Try

            ' Only lines holding both ■ and ▶ are entries. For "■ A ▶ B", table gets A trimmed and table2
            ' gets B untrimmed, both under the same key.
            Dim ListArr As String() = wordAnalysis.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            ' Keys start at 1 and grow only on matching lines. For example, the lines "■ A ▶ B",
            ' "note" and "■ C ▶ D" produce keys 1 and 2, and "note" uses no key.
            Dim idx As Integer = 1
            For i As Integer = 0 To ListArr.Length - 1
                If ListArr(i).Contains("■") AndAlso ListArr(i).Contains("▶") Then
                    ' With more than one ▶ on a line, table2 gets only the text between the first
                    ' ▶ and the second.
                    Dim arr As String() = ListArr(i).Split("▶"c)
                    Dim Row As DataRow = table.NewRow()
                    ' The Integer key is stored in a String column, so it is read back as text
                    ' such as "1".
                    Row(0) = idx
                    Row(1) = arr(0).Replace("■", "").Trim()
                    table.Rows.Add(Row)
                    Dim Row2 As DataRow = table2.NewRow()
                    Row2(0) = idx
                    Row2(1) = arr(1)
                    table2.Rows.Add(Row2)
                    idx += 1
                End If
            Next

        Catch ex As Threading.ThreadAbortException

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As NullReferenceException
            ' A null wordAnalysis makes Split throw here. Other errors end parsing silently and
            ' keep the rows added so far.
            MessageHelper.openMessageBox("알법검토를 실행하기 위한 Text파일이 없습니다. Conf 폴더의 '알법검토.txt'파일이 있는지 확인바랍니다")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Converts each source term (val1) with ConvertRegex. Element 0 of the result goes into val2
    ''' and element 1 into ChangeWordCnt.
    ''' </summary>
    Private Sub DataSet2(ByRef table As DataTable)

        For i As Integer = 0 To table.Rows.Count - 1
            ' ToString turns a DBNull val1 into an empty string before conversion. The result
            ' array must have at least two elements.
            Dim resultStr As String() = ConvertRegex(table.Rows(i)(1).ToString().Trim(), True)
            ' When ConvertRegex returns Nothing, the row's val2 and ChangeWordCnt stay DBNull.
            If (Not resultStr Is Nothing) Then
                table.Rows(i)(2) = resultStr(0)
                table.Rows(i)(3) = resultStr(1)
            End If
        Next

    End Sub

End Class
