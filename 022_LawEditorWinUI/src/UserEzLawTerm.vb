' Checks the law text in the Hwp editor against a list of terms to refine, lists each term found,
' and lets the user step through, skip or replace the matches. EzLawTerm runs the steps in order.
' DataSet parses the rule text into table (target terms) and table2 (replacement candidates per
' rule). DataSet2 turns each target into a regex, and DataSet3 scans every body part, records each
' match in table3 and copies the first match of each term into SubListTable, which feeds the grid.
' FindText moves the editor caret to one table3 row, while the button handlers choose the next row
' and build replacement text through ConvertRegex. The four tables, cnt and HwpData are form state
' that every handler reads and rewrites.
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
''' <summary>
''' Every handler casts ParentForm to frmMain, so this control only works when hosted on that form.
''' </summary>
Public Class UserEzLawTerm

#Region " 멤버변수 "

    ''' <summary>
    ''' Cursor into table3 that FindText uses when no row is passed. FindText wraps it to 0 when it
    ''' reaches the row count and adds 1 after each call.
    ''' </summary>
    Public cnt As Integer = 0
    ''' <summary>
    ''' Incremented by the skip button each time it moves on to a further match of the same term
    ''' rather than to a new term.
    ''' </summary>
    Public nextCnt As Integer = 0
    Private NextWordCnt As Integer = 0
    ''' <summary>
    ''' Set by the replace button to the grid index it focuses after a replacement.
    ''' </summary>
    Private ChangeCnt As Integer = 0
    Private ChangeChk As Boolean = False

    Private allChangeCnt As Integer = 0
    Private allChangeChk As Boolean = False

    ' Table
    Public table As DataTable = New DataTable()
    ''' <summary>
    ''' table holds one row per target term: key is the rule number, val1 the term, val2 its regex
    ''' and ChangeWordCnt its capture count. table2 holds one row per rule: key, val1 with
    ''' '/'-separated replacement candidates, and val2 with the rule's remaining lines.
    ''' </summary>
    Public table2 As DataTable = New DataTable()
    ''' <summary>
    ''' One row per match in the body. It is keyed by ParentPartSymbol (part description, '&amp;',
    ''' offset of the match in the part), with cnt as the row's own index and val1cnt as its rank
    ''' among consecutive rows of the same term.
    ''' </summary>
    Public table3 As DataTable = New DataTable()
    ''' <summary>
    ''' Grid rows: the first match of each term. IndexOfVal points back at the table3 row that the
    ''' grid row currently stands for.
    ''' </summary>
    Public SubListTable As DataTable = New DataTable()

    ' 한글 컨트롤
    Public HwpCtrl As LEHwpEdit

    ' 텍스트 입력 레이아웃
    Public sTxt As String

    Private chk As Boolean = False

    ''' <summary>
    ''' LawFormInit runs after InitializeComponent so that the Controls collection it receives is
    ''' already filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Control Font 설정
        LawUtilCom.LawFormInit(Controls)
    End Sub

#End Region

    ''' <summary>
    ''' Document text last read from the editor; DataSet3 parses it into body parts.
    ''' </summary>
    Public Property HwpData() As String

    ''' <summary>
    ''' Columns are added once here. Every later fill writes cells by column index, so this step
    ''' must come before EzLawTerm runs.
    ''' </summary>
    Private Sub UserEzLawTerm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 리스트 헤더 컬럼 생성
        SetListColumn(table, table2, table3, SubListTable)

    End Sub

#Region " Function "


    ''' <summary>
    ''' 알법검토
    ''' </summary>
    Public Sub EzLawTerm()
        ' 데이터 클리어
        table.Clear()
        ' A full review starts from empty tables, reloads the rule text, builds the regexes, scans
        ' the body and shows the first match. Passing True to FindText skips the 'review again'
        ' prompt.
        table2.Clear()
        table3.Clear()
        SubListTable.Clear()

        ' EzLaw 데이터 설정
        DataSet(table, table2)

        ' Regex변환 데이터 설정
        DataSet2(table, table2)

        ' 본문 검토 데이터 설정
        DataSet3(table, table2, table3, SubListTable)

        ' 찾기 기능 실행
        FindText(True, table, table2, table3, SubListTable)

    End Sub

    ''' <summary>
    ''' 본문에서 찾기
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="table2"></param>
    ''' <param name="table3"></param>
    ''' <param name="SubListTable"></param>
    ''' <param name="Dr"></param>
    ''' <remarks></remarks>
    Private Sub FindText(ByVal chk As Boolean, ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable, Optional ByVal Dr As DataRow = Nothing)
        ' Main
        Dim main As frmMain = DirectCast(ParentForm, frmMain)

        ' True uses table3 as it stands. False means the review reached its end, so the user is
        ' asked whether to rescan. A No answer sets the PMD entry of the main form's editor tab to
        ' False and returns.
        If chk = True Then

        ElseIf Not chk Then
            ' On Yes, the rescan resets cnt and keeps table and table2 as loaded, so the rule text
            ' is not read again. It then rebuilds table3 and SubListTable through DataSet2 and
            ' DataSet3.
            If MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?", MessageHelper.DialogType.Question) = Windows.Forms.DialogResult.No Then
                main.workspaceEditorTab(LawReviewType.PMD, 0) = False
                Return
            Else
                ' 순화 대상 검토 카운트
                cnt = 0

                ' HwpData 복사
                HwpData = (DirectCast(ParentForm, frmMain)).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.GetData(False)

                ' table3 데이터 클리어
                table3.Clear()

                ' Regex변환 데이터 설정
                DataSet2(table, table2)

                ' table3 데이터 설정
                DataSet3(table, table2, table3, SubListTable)
            End If

        End If

        ' An empty table3, after the first scan or after a rescan, ends the review with a message
        ' and the same tab reset.
        If table3.Rows.Count = 0 Then
            MessageHelper.openMessageBox("검토할 내용이 없습니다.")
            main.workspaceEditorTab(LawReviewType.PMD, 0) = False
            Exit Sub
        End If

        ' 순환
        If table3.Rows.Count = cnt Then
            ' cnt equal to the row count means the last match was shown, so it wraps to the first
            ' row. Example: with 3 rows, cnt 3 becomes 0, row 0 is shown and cnt ends at 1.
            cnt = 0
        End If

        ' A row passed in by a button handler takes precedence over cnt; cnt is still incremented
        ' at the end.
        If Dr Is Nothing Then
            Dr = table3.Rows(cnt)
        End If

        ' Label
        LabelControl2.Text = String.Format("{0}건", SubListTable.Rows.Count)

        ' 그리드 바인딩
        GridControl2.DataSource = SubListTable

        ' 행 위치 및 컬럼 찾기
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.SetPos(CInt(Dr("nList")), CInt(Dr("nPara")), CInt(Dr("nPos")))
        ' The caret is first set to the stored list, paragraph and offset (nPos, the end of the
        ' match in the trimmed part text), and only then is the matched text val2 searched
        ' forward.
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.findText(Dr("val2"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DIR_FORWARD, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.SCOPE_ALL, "")
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.MoveCurrentCaret()

        ' 검토 카운트 증가
        cnt += 1
    End Sub

    ''' <summary>
    ''' 콤보박스 설정
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setComboBox()
        ' 콤보박스 클리어
        RepositoryItemComboBox1.Items.Clear()

        ' The refinetext column is edited through RepositoryItemComboBox1. Its items are rebuilt
        ' from table2 on every call: all candidates of every rule when no row is focused, or only
        ' those of the focused row's rule.
        GridView2.Columns("refinetext").ColumnEdit = RepositoryItemComboBox1

        ' Grid포커스를 받아와서 Relation과 매칭하여 순화용어 콤보박스 구성
        If GridView2.GetFocusedDataRow Is Nothing Then
            For Each whdat As DataRow In table2.Rows
                ' Each rule has its own key in table2, so selecting by a row's own key returns
                ' that row, and this loop lists every candidate of every rule.
                Dim ComboData() As DataRow = table2.Select(String.Format("key = '{0}'", whdat("key")))
                ' Candidates are stored '/'-separated, so 'A/B' adds two items.
                Dim RelationData() As String = ComboData(0)(1).ToString().Split("/"c)
                For i As Integer = 0 To RelationData.Length - 1
                    RepositoryItemComboBox1.Items.Add(RelationData(i))
                Next
            Next
        Else
            Dim Drow As DataRow = GridView2.GetFocusedDataRow

            If Drow Is Nothing Then
                Exit Sub
            End If

            ' The focused row's key must exist in table2; ComboData(0) is read without a check.
            Dim ComboData() As DataRow = table2.Select(String.Format("key = '{0}'", Drow("key")))

            Dim RelationData() As String = ComboData(0)(1).ToString().Split("/"c)

            For i As Integer = 0 To RelationData.Length - 1
                RepositoryItemComboBox1.Items.Add(RelationData(i))
            Next
        End If
    End Sub

#Region " DataTable "

    ''' <summary>
    ''' DataTable 설정
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="table2"></param>
    ''' <remarks></remarks>
    Private Sub SetListColumn(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        ' Column order is fixed because DataSet, DataSet3 and the button handlers read and write
        ' by index. In table3, index 7 is cnt, 8 val1cnt, 9 ChangeWordArr, 12 ParentPartSymbol and
        ' 13 chk.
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
        ' Holds the texts captured for a match, one per wildcard group, or Nothing when the term
        ' has no groups.
        table3.Columns.Add("ChangeWordArr", GetType(String()))
        table3.Columns.Add("REGEX", GetType(String))
        table3.Columns.Add("SortIndex", GetType(String))
        table3.Columns.Add("ParentPartSymbol", GetType(String))
        table3.Columns.Add("chk", GetType(Boolean))

        ' ParentPartSymbol is the primary key, so adding a second row with the same part and
        ' offset throws. DataSet3 catches that and drops the row. Rows.Find and Rows.Contains look
        ' rows up by this key.
        Dim PK(0) As DataColumn
        PK(0) = table3.Columns("ParentPartSymbol")
        table3.PrimaryKey = PK

        ' In SubListTable, index 10 holds only the part description before '&'. IndexOfVal (index
        ' 12) holds the full table3 key used to find the table3 row.
        SubListTable.Columns.Add("key", GetType(String))
        SubListTable.Columns.Add("val1", GetType(String))
        SubListTable.Columns.Add("val2", GetType(String))
        SubListTable.Columns.Add("nList", GetType(String))
        SubListTable.Columns.Add("nPara", GetType(String))
        SubListTable.Columns.Add("nPos", GetType(String))
        SubListTable.Columns.Add("Part", GetType(String))
        SubListTable.Columns.Add("cnt", GetType(String))
        SubListTable.Columns.Add("val1cnt", GetType(String))
        ' Display number, counted from 1.
        SubListTable.Columns.Add("CntColunm", GetType(String))
        SubListTable.Columns.Add("ParentPartSymbol", GetType(String))
        ' The replacement candidate chosen in the grid combo box.
        SubListTable.Columns.Add("refinetext", GetType(String))
        SubListTable.Columns.Add("IndexOfVal", GetType(String))

    End Sub

    ''' <summary>
    ''' DataTable Setting First
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="table2"></param>
    ''' <remarks></remarks>
    Private Sub DataSet(ByRef table As DataTable, ByRef table2 As DataTable)
        ' TextData 로드
        Dim TextData As String = LawEditorProgramInfo.LawAlbubList
        ' The rule text is split on '■', and element 0 (text before the first marker) is skipped.
        ' Each record's first line reads 'targets▶replacements' with targets separated by '/'; the
        ' rest of the record is kept whole.
        Try
            ' 패턴 매칭
            Dim RowSplit() As String = TextData.Split("■"c)
            ' lList is the key shared by a record's targets in table and its row in table2,
            ' numbered from 1.
            Dim lList As Integer = 1
            For i As Integer = 1 To RowSplit.Length - 1
                ' The limit of 2 keeps all further lines together in ColumnSplit(1).
                Dim ColumnSplit() As String = Split(RowSplit(i), vbCrLf, 2)

                Dim Part1 As String() = ColumnSplit(0).Split("▶"c)
                ' Example: '■A/B▶C/D' followed by a line 'note' gives table rows (1, A) and (1, B)
                ' and the table2 row (1, 'C/D', 'note').
                Dim Part2 As String() = Part1(0).Split("/"c)

                '' 순화대상
                For j As Integer = 0 To Part2.Length - 1
                    Dim Newrow As DataRow = table.NewRow()
                    Newrow(0) = lList
                    Newrow(1) = Part2(j)
                    table.Rows.Add(Newrow)
                Next

                '' 순화용어         
                Dim NewRow2 As DataRow = table2.NewRow()
                NewRow2(0) = lList
                ' A record without '▶' or without a line break throws here or on the next line.
                ' The generic Catch then ends loading, so earlier records, plus that record's
                ' table rows, stay loaded.
                NewRow2(1) = Part1(1)
                NewRow2(2) = ColumnSplit(1)
                table2.Rows.Add(NewRow2)
                lList = lList + 1
            Next        ' End For

        Catch ex As System.Threading.ThreadAbortException
            ' pass exception
        Catch ex As System.Threading.ThreadInterruptedException
            ' pass exception
        Catch ex As System.NullReferenceException
            ' Reached when the rule text is Nothing, since Split is called on it.
            MessageHelper.openMessageBox("알법검토를 실행하기 위한 Text파일이 없습니다. Conf 폴더의 'EzLaw2.txt'파일이 있는지 확인바랍니다")
        Catch ex As Exception
            ' pass exception
        End Try

    End Sub

    ''' <summary>
    ''' DataTable Setting Second
    ''' 변환 가능한 정규식으로 다시 설정
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="table2"></param>
    ''' <remarks></remarks>
    Private Sub DataSet2(ByRef table As DataTable, ByRef table2 As DataTable)
        ' Regex 변환
        For i As Integer = 0 To table.Rows.Count - 1
            ' Fills val2 with the search regex and ChangeWordCnt with its capture count. Both are
            ' rebuilt from val1, so running this again gives the same result.
            Dim retRegex() As String = ConvertRegex(CStr(table.Rows(i)(1)), True)
            table.Rows(i)(2) = retRegex(0)                                  ' 변환되는 순화대상용어
            table.Rows(i)(3) = retRegex(1)                                  ' 순화용어 속에 포함된 wildcard 갯수
        Next

    End Sub

    ''' <summary>
    ''' DataTable Setting Third
    ''' 본문 전체 검토
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="table2"></param>
    ''' <param name="table3"></param>
    ''' <remarks></remarks>
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        ' Scans the body once per target term and keeps the first regex match in each part. It
        ' then numbers the matches, optionally keeps only the parts named by the amendment
        ' analysis, and builds SubListTable from the first match of each term.
        LoadingHelper.NowLoading("알법검토", "본문에서 검토할 대상을 분석하고 있습니다.", False, False)

        '1. Hwp Data 분석
        HwpData = HwpCtrl.UtilHwp.GetData(False)

        ' The progress bar moves one step per target term.
        LoadingHelper.ProgressBarInitSecond(0, table.Rows.Count, 1)

        ' 검토 정비부 본문 데이타 확인
        Dim bodyCoreData = New RevCoreData()
        ' The parser comes from bodyCoreData. After toObject, the loop reads the parts from
        ' bodyCoreData's ModifiedPart list.
        Dim DP As DocumentParser = bodyCoreData.getDocumentParser(LawWorkDetType.HOGI_VIEW, LawViewType.HOGI_VIEW, True)

        ' 문서를 object로 변환
        DP.toObject(HwpData, False, False)

        ' The outer loop runs over terms, so rows land in table3 grouped by term; the val1cnt
        ' numbering further down depends on that grouping.
        For i As Integer = 0 To table.Rows.Count - 1
            LoadingHelper.ProgressBarPerformStep("")
            For Each law As LawPart In bodyCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
                ' Parts with item number 0 or without content are not searched.
                If law.m_item_mno <> 0 Then
                    If Not law.m_ctxt_cont Is Nothing Then
                        ' 본문내용
                        Dim foundMatch As Match = Regex.Match(law.m_ctxt_cont, table.Rows(i)(2))
                        Dim FindTextIndex As Integer
                        Dim FindText As String
                        Dim FindTextVal As String

                        ' 비교값 앞이 ~로 시작하고 매칭값 앞에 ~가 없을 경우에만 매칭 제외
                        If table.Rows(i)(1).ToString.IndexOf("~") = 0 And Not foundMatch.Value = "" Then
                            ' The character right after the match is read, with Min making it
                            ' empty at the end of the text. A Hangul syllable there makes the loop
                            ' skip this part for the term. Example: match '갑의' followed by '무' is
                            ' skipped; followed by a space or the end of the text it is kept.
                            FindTextIndex = law.m_ctxt_cont.IndexOf(foundMatch.Value)
                            FindTextIndex = FindTextIndex + foundMatch.Value.Length
                            FindText = law.m_ctxt_cont.Substring(FindTextIndex, Math.Min(1, law.m_ctxt_cont.Length - FindTextIndex))
                            FindTextVal = Regex.Match(FindText, "[가-힣]").Value

                            If Not FindTextVal = "" Then
                                Continue For
                            End If
                        End If

                        If Not foundMatch.Value = "" Then
                            ' 변환된 순화용어들을 배열에 담기
                            Dim ChangeWordCnt As Integer = CInt(table.Rows(i)(3))
                            Dim ChangeWordArr() As String
                            If Not ChangeWordCnt = 0 Then
                                ReDim ChangeWordArr(ChangeWordCnt - 1)
                                For j As Integer = 1 To ChangeWordCnt
                                    ChangeWordArr(j - 1) = foundMatch.Result("$" & j)
                                Next
                            Else
                                ChangeWordArr = Nothing
                            End If

                            Dim drow As DataRow = table3.NewRow()
                            drow(0) = table.Rows(i)(0)
                            drow(1) = table.Rows(i)(1)
                            drow(2) = foundMatch.Value
                            drow(3) = law.m_pos_list
                            drow(4) = law.m_pos_para
                            ' nPos is the end offset of the match in the trimmed text: its start
                            ' index plus its length.
                            drow(5) = law.m_ctxt_cont.Trim.IndexOf(foundMatch.Value) + foundMatch.Value.Length
                            drow(6) = law.m_ctxt_cont
                            drow(9) = ChangeWordArr
                            drow(10) = table.Rows(i)(2)
                            drow(11) = law.m_sort_indx
                            ' The key joins the part description, '&' and the offset of the
                            ' matched text in the untrimmed part. Rows with the same part and
                            ' offset therefore collide, and only the first is kept.
                            drow(12) = IndexParser.getFullIndexDesc(law, False) & "&" & law.m_ctxt_cont.IndexOf(drow(2))
                            drow(13) = False

                            Try
                                table3.Rows.Add(drow)
                            Catch ex As Exception
                                Continue For
                            End Try
                        End If
                    End If
                End If

            Next
        Next

        LoadingHelper.LoadingClose()

        ' cnt becomes the row index. val1cnt is 1 for the first row of each run of equal val1 and
        ' counts up within the run. Example: val1 A, A, B gives cnt 0, 1, 2 and val1cnt 1, 2, 1.
        Dim ParentCnt As Integer = 0
        Dim ParenIndex As Integer = 1
        For i As Integer = 0 To table3.Rows.Count - 1
            table3.Rows(i)(7) = ParentCnt
            ParentCnt += 1

            ' The last row takes the current counter and the loop ends, since there is no next row
            ' to compare.
            If i = table3.Rows.Count - 1 Then
                table3.Rows(i)(8) = ParenIndex
                Exit For
            ElseIf table3.Rows(i)(1) = table3.Rows(i + 1)(1) Then
                table3.Rows(i)(8) = ParenIndex
                ParenIndex += 1
            Else
                table3.Rows(i)(8) = ParenIndex
                ParenIndex = 1
            End If
        Next

        ' 정비부록 적용
        Dim table3DtlCopy As DataTable = New DataTable()
        table3DtlCopy = table3.Copy

        Dim ParentPartList As List(Of String) = New List(Of String)
        ' With chkRevCommand checked, the MODIFY analyzer runs over the workspace data. The part
        ' description of the first law of every indicator in every group is collected for
        ' filtering.
        If chkRevCommand.CheckState = Windows.Forms.CheckState.Checked Then
            ' 개정문 바디 데이타 확인
            LoadingHelper.NowLoading("알법검토", "개정문에 포함된 대상을 분석하고 있습니다.", False, False)
            LoadingHelper.ProgressBarPerformStep("")

            Dim analyzer As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.MODIFY, _
                                                                            DirectCast(ParentForm, frmMain).workspaceDataList, _
                                                                            DirectCast(ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList, _
                                                                            LawViewType.HOGI_VIEW, _
                                                                            LawWorkDetType.NONE)

            LoadingHelper.ProgressBarPerformStep(40, "")
            analyzer.AnalyzerExec()
            LoadingHelper.ProgressBarInitSecond(0, analyzer.AzData.revCoreData.m_revl_grp_list.Count, 10)
            For Each item2 As RevCommandGroup In analyzer.AzData.revCoreData.m_revl_grp_list
                LoadingHelper.ProgressBarPerformStep("")
                ' Groups without indicators add nothing to the list.
                If item2.m_revl_indi_list.Count = 0 Then
                    Continue For
                End If

                For i As Integer = 0 To item2.m_revl_indi_list.Count - 1
                    ' Only element 0 of m_revv_law_list is read for each indicator.
                    Dim ParentPart As String = IndexParser.getFullIndexDesc(item2.m_revl_indi_list(i).m_revv_law_list(0), False)

                    ParentPartList.Add(ParentPart)
                Next
            Next
            LoadingHelper.ProgressBarPerformStep(70, "")
            LoadingHelper.ProgressBarPerformStep(90, "")
            LoadingHelper.ProgressBarPerformStep(100, "")
            LoadingHelper.LoadingClose()

            ' table3 arrives ByRef from the field, so this assignment replaces the form's table3
            ' with the filtered copy. cnt and val1cnt are then numbered again for the kept rows.
            table3 = ChkFoundRow(table3, ParentPartList)
            For i As Integer = 0 To table3.Rows.Count - 1
                table3.Rows(i)(7) = i
                If i > 0 AndAlso table3.Rows(i)(1).ToString() = table3.Rows(i - 1)(1).ToString() Then
                    table3.Rows(i)(8) = CInt(table3.Rows(i - 1)(8)) + 1
                Else
                    table3.Rows(i)(8) = 1
                End If
            Next

        End If

        ' val1cnt is stored as text, so the filter compares with '1'. It picks the first match of
        ' each term, giving one grid row per term found.
        Dim Find() As DataRow = table3.Select(String.Format("val1cnt = '{0}'", 1))
        SubListTable.Clear()
        For i As Integer = 0 To Find.Length - 1
            Dim NewRow As DataRow = SubListTable.NewRow
            NewRow(0) = Find(i)(0).ToString()
            NewRow(1) = Find(i)(1).ToString()
            NewRow(2) = Find(i)(2).ToString()
            NewRow(3) = Find(i)(3).ToString()
            NewRow(4) = Find(i)(4).ToString()
            NewRow(5) = Find(i)(5).ToString()
            NewRow(6) = Find(i)(6).ToString()
            NewRow(7) = Find(i)(7).ToString()
            NewRow(8) = Find(i)(8).ToString()
            NewRow(9) = i + 1
            ' The part description is the key up to '&'; for example, key 'X&12' gives 'X'.
            Dim length As String = Find(i)(12).ToString().IndexOf("&")
            NewRow(10) = Find(i)(12).ToString().Substring(0, length)
            ' Preselects the candidate that equals the target term once the wildcard signs are
            ' removed from both, or '' when none does.
            NewRow(11) = ComboBasicValue(CStr(NewRow(0)), CStr(NewRow(1)))  ' 콤보박스 기본값

            ' IndexOfVal starts at the term's first match; the skip and replace buttons later move
            ' it to further matches.
            NewRow(12) = Find(i)(12).ToString()
            SubListTable.Rows.Add(NewRow)
        Next

        ' 그리드 콤보박스 설정
        setComboBox()

    End Sub

    ''' <summary>
    ''' 콤보박스 기본값 설정
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="keyVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ComboBasicValue(ByVal key As String, ByVal keyVal As String) As Object
        ' Finds the rule row by key, then compares each '/'-separated candidate with the target
        ' after deleting '~', '∨' and '△' from both; the last equal candidate wins. Example:
        ' target '~의∨경우' becomes '의경우'. Candidate '~의경우' also becomes '의경우' and is returned, while
        ' '~일∨때' is not.
        Dim ComboData() As DataRow = table2.Select(String.Format("key = '{0}'", key))
        Dim RelationData() As String = ComboData(0)(1).ToString().Split("/"c)
        Dim Divergence As String = ""
        keyVal = Regex.Replace(keyVal, "~|∨|△", "")

        For i As Integer = 0 To RelationData.Length - 1
            Dim length As String = Regex.Replace(RelationData(i), "~|∨|△", "")
            If length = keyVal Then
                Divergence = RelationData(i)
            End If
        Next

        Return Divergence
    End Function

    ''' <summary>
    ''' Sets chk to True on each row whose primary key equals a listed string, ignoring strings not
    ''' found as keys. It returns a copy of the table holding only the marked rows in their original
    ''' order; the marks also stay on the input table.
    ''' </summary>
    Private Function ChkFoundRow(ByVal table As DataTable, ByVal ParentPart As List(Of String)) As DataTable
        Dim rows As DataRowCollection = table.Rows

        For i As Integer = 0 To ParentPart.Count - 1
            If rows.Contains(ParentPart(i)) Then
                Dim find As DataRow = rows.Find(ParentPart(i))
                find(13) = True
            End If
        Next

        Dim NewTable As DataTable = New DataTable
        ' Copy followed by Clear keeps the schema, including the primary key, with no rows.
        NewTable = table.Copy
        NewTable.Clear()

        For Each Dr As DataRow In table.Rows
            If Dr(13) = True Then
                Dim NewDR As DataRow = NewTable.NewRow()
                NewDR.ItemArray = Dr.ItemArray.Clone()
                NewTable.Rows.Add(NewDR)
            End If
        Next

        Return NewTable
    End Function

    ''' <summary>
    ''' 본문 검토 수행
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTextBlock(ByVal coreData As RevCoreData)

        ' Searches like DataSet3 but only takes a match containing sTxt. table3 is cleared before
        ' each such row is added, so at most one row remains: the one from the last term, in table
        ' order, whose match qualifies. sTxt must be set, since String.Contains throws on Nothing.
        For i As Integer = 0 To table.Rows.Count - 1
            For Each law As LawPart In coreData.m_body_ctxt_data.ModifiedPart.PartLawList
                If law.m_item_mno <> 0 Then
                    If Not law.m_ctxt_cont Is Nothing Then
                        ' 본문내용
                        Dim foundMatch As Match = Regex.Match(law.m_ctxt_cont, table.Rows(i)(2))

                        If Not foundMatch.Value = "" Then
                            ' 변환된 순화용어들을 배열에 담기
                            Dim ChangeWordCnt As Integer = CInt(table.Rows(i)(3))
                            Dim ChangeWordArr() As String
                            If Not ChangeWordCnt = 0 Then
                                ReDim ChangeWordArr(ChangeWordCnt - 1)
                                For j As Integer = 1 To ChangeWordCnt
                                    ChangeWordArr(j - 1) = foundMatch.Result("$" & j)
                                Next
                            Else
                                ChangeWordArr = Nothing
                            End If

                            If foundMatch.Value.Contains(sTxt) Then
                                table3.Clear()
                                Dim drow As DataRow = table3.NewRow()
                                drow(0) = table.Rows(i)(0)
                                drow(1) = table.Rows(i)(1)
                                drow(2) = foundMatch.Value
                                drow(3) = law.m_pos_list
                                drow(4) = law.m_pos_para
                                ' Here nPos is the start of the match, not its end as in DataSet3.
                                drow(5) = law.m_ctxt_cont.IndexOf(foundMatch.Value)
                                drow(6) = law.m_ctxt_cont
                                drow(9) = ChangeWordArr
                                drow(10) = table.Rows(i)(2)
                                drow(11) = law.m_sort_indx
                                ' An empty key is enough, as at most one row is kept.
                                drow(12) = ""
                                table3.Rows.Add(drow)
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Next

        LoadingHelper.LoadingClose()

        Dim ParentCnt As Integer = 0
        Dim ParenIndex As Integer = 1
        For i As Integer = 0 To table3.Rows.Count - 1
            table3.Rows(i)(7) = ParentCnt
            ParentCnt += 1

            If i = table3.Rows.Count - 1 Then
                table3.Rows(i)(8) = ParenIndex
                Exit For
            ElseIf table3.Rows(i)(2) = table3.Rows(i + 1)(2) Then
                table3.Rows(i)(8) = ParenIndex
                ParenIndex += 1
            Else
                table3.Rows(i)(8) = ParenIndex
                ParenIndex = 1
            End If
        Next

        Dim Find() As DataRow = table3.Select(String.Format("val1cnt = '{0}'", 1))
        SubListTable.Clear()
        For i As Integer = 0 To Find.Length - 1
            Dim NewRow As DataRow = SubListTable.NewRow
            NewRow(0) = Find(i)(0).ToString()
            NewRow(1) = Find(i)(1).ToString()
            NewRow(2) = Find(i)(2).ToString()
            NewRow(3) = Find(i)(3).ToString()
            NewRow(4) = Find(i)(4).ToString()
            NewRow(5) = Find(i)(5).ToString()
            NewRow(6) = Find(i)(6).ToString()
            NewRow(7) = Find(i)(7).ToString()
            NewRow(8) = Find(i)(8).ToString()
            Dim y As Integer = CInt(Find(i)(7))
            ' The display number is cnt plus 1.
            NewRow(9) = y + 1
            SubListTable.Rows.Add(NewRow)

        Next
        ' 그리드 바인딩
        GridControl2.DataSource = SubListTable

    End Sub




    ''' <summary>
    ''' Regex변환 함수
    ''' </summary>
    ''' <param name="BeforeWord">변환 전 텍스트</param>
    ''' <param name="BeforeAfterChk">Regex 비교</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertRegex(ByVal BeforeWord As String, ByVal BeforeAfterChk As Boolean) As String()
        ' Splits the word into tokens: each '∨', '~', '△', '(' or ')' on its own, and runs of
        ' other text. It then builds a search regex (True) or a replacement template (False).
        ' Element 0 holds the result and element 1 the number of wildcard groups.
        Dim loopChk As Boolean
        Dim copyDr As DataRow
        Dim wordcheckPattern As String
        Dim wordcheck As String
        Dim wordcheck2 As String
        Dim repTable As New DataTable
        repTable.Columns.Add("val1", GetType(String))
        loopChk = True

        wordcheck = BeforeWord
        wordcheckPattern = "∨|~|△|\(|\)"
        wordcheck2 = Regex.Match(wordcheck, wordcheckPattern).Value
        ' A word without special signs becomes a single literal token.
        If wordcheck2 = "" Then
            loopChk = False
            copyDr = repTable.NewRow
            copyDr(0) = wordcheck
            repTable.Rows.Add(copyDr)
        End If
        Dim findIndex As Integer
        While loopChk

            ' Each pass cuts one token from the front: a sign at index 0 is taken alone, otherwise
            ' the text before the next sign. Example: '~의∨경우' yields '~', '의', '∨', '경우'.
            wordcheck2 = Regex.Match(wordcheck, wordcheckPattern).Value
            findIndex = wordcheck.IndexOf(wordcheck2)

            If wordcheck2 = "" Then
                loopChk = False
                copyDr = repTable.NewRow
                copyDr(0) = wordcheck
                repTable.Rows.Add(copyDr)
                Exit While
            ElseIf wordcheck2 = wordcheck Then
                loopChk = False
                copyDr = repTable.NewRow
                copyDr(0) = wordcheck2
                repTable.Rows.Add(copyDr)
                Exit While
            End If
            If findIndex = 0 Then
                Dim firstword As String = wordcheck.Substring(0, wordcheck2.Length)
                Dim secondword As String = wordcheck.Substring(wordcheck2.Length, wordcheck.Length - firstword.Length)
                copyDr = repTable.NewRow
                copyDr(0) = firstword
                repTable.Rows.Add(copyDr)
                wordcheck = secondword
            Else
                Dim firstword As String = wordcheck.Substring(0, findIndex)
                Dim secondword As String = wordcheck.Substring(findIndex, wordcheck.Length - firstword.Length)
                copyDr = repTable.NewRow
                copyDr(0) = firstword
                repTable.Rows.Add(copyDr)
                wordcheck = secondword
            End If
        End While


        Dim s As String = ""
        Dim num As Integer = 0
        Dim realword As String = ""
        If BeforeAfterChk Then

            ' Search mode: '∨' becomes \s+, '~' a word capture (\w+), '△' a digit capture (\d+),
            ' and '(x)' a capture of the literal x. Literal text is appended unescaped, so regex
            ' characters in the rule text act as regex syntax.
            For i As Integer = 0 To repTable.Rows.Count - 1
                realword = CStr(repTable.Rows(i).Item(0))     '순화용어
                Select Case realword
                    Case "∨"
                        s += "\s+"
                    Case "~"
                        s += "(\w+)"
                        num += 1
                    Case "△"
                        s += "(\d+)"
                        num += 1
                    Case "("  ' '순화용어' = '(문제발생)순화용어'
                        ' The token after '(' becomes the group's text, and the second increment
                        ' skips the token after it.
                        i += 1
                        realword = CStr(repTable.Rows(i).Item(0))
                        s += "(" & realword & ")"
                        num += 1
                        i += 1
                    Case ")"
                        Continue For
                    Case Else
                        s += realword
                End Select
            Next        ' End For
        Else

            ' Template mode: '∨' becomes a space, and each '~', '△' or '(x)' becomes a placeholder
            ' '($n)', numbered in the same order as the search groups. Placeholders from '(x)' are
            ' not counted in num here. Example: '~일∨때' gives '($1)일 때'.
            Dim iName As Integer = 1
            For i As Integer = 0 To repTable.Rows.Count - 1
                realword = CStr(repTable.Rows(i).Item(0))
                Select Case realword
                    Case "∨"
                        s += " "
                    Case "~"
                        s += String.Format("(${0})", iName)
                        iName += 1
                        num += 1
                    Case "△"
                        s += String.Format("(${0})", iName)
                        iName += 1
                        num += 1
                    Case "("
                        i += 1
                        s += String.Format("(${0})", iName)
                        iName += 1
                        i += 1
                    Case ")"
                        Continue For
                    Case Else
                        s += realword
                End Select
            Next
        End If

        If BeforeAfterChk Then
            ' Search patterns accept one optional trailing whitespace unless they end with a word
            ' capture. Example: '~의∨경우' gives '(\w+)의\s+경우\s?' with 1 group.
            If Not s.EndsWith("(\w+)") Then
                s = s & "\s?"
            End If
        End If

        Dim ReturnString(2) As String
        ReturnString(0) = s             ' 정규식
        ReturnString(1) = CStr(num)     ' wildcard 갯수

        Return ReturnString
    End Function


#End Region
#End Region


#Region " Event "


    ''' <summary>
    ''' 지나감 버튼 클릭..
    ''' </summary>
    Private Sub LawBtn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        ' Table3에 데이터가 없다면 실행 중지..
        If chkTableCount() = Windows.Forms.DialogResult.No Then Exit Sub
        ' Skip: finds the table3 row the focused grid row points at and moves to the next table3
        ' row. If that row is another match of the same term (val1cnt not 1), the same grid row is
        ' repointed at it; otherwise focus moves down one grid row. Example: with table3 A(0),
        ' A(1), B(2), the first skip repoints grid row A to row 1 and the next one focuses B.
        If table3.Rows.Count = 0 Then Exit Sub

        ' Rows
        Dim Dr, Dr2 As DataRow
        ' Current Grid Index
        Dim CurGridIndex As Integer
        ' Next Table3 Row Index
        Dim NextTable3Index() As DataRow


        Dr = GridView2.GetFocusedDataRow
        CurGridIndex = GridView2.GetFocusedDataSourceRowIndex
        ' IndexOfVal holds the table3 key of the match the grid row currently stands for.
        NextTable3Index = table3.Select(String.Format("ParentPartSymbol = '{0}'", Dr("IndexOfVal")))    '지시어



        ' Table3의 Rows와 Current Table3 Index의 값이 같다면 Next 함수 실행
        If table3.Rows.Count = CInt(NextTable3Index(0)(7).ToString) + 1 Then
            ' The last table3 row was reached, so FindText asks whether to review again.
            FindText(False, table, table2, table3, SubListTable)
        Else
            Dr2 = table3.Rows(CInt(NextTable3Index(0)(7).ToString) + 1)
            If Dr2(8) = 1 Then
                CurGridIndex = CurGridIndex + 1
            Else
                nextCnt = nextCnt + 1
                ' Columns 10 and 12 take the next match's part description and key, so the next
                ' skip continues from that match.
                SubListTable.Rows(CurGridIndex)(10) = Dr2(12).ToString().Substring(0, Dr2(12).ToString().IndexOf("&"))
                SubListTable.Rows(CurGridIndex)(12) = Dr2(12)
            End If

            GridView2.RefreshData()
            GridView2.FocusedRowHandle() = CurGridIndex
            FindText(True, table, table2, table3, SubListTable, Dr2)
        End If
    End Sub

    ''' <summary>
    '''  다음용어 버튼 클릭..
    ''' </summary>
    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn2.Click
        ' Next term: moves focus one grid row down and shows that term's first match, whose table3
        ' index is the grid row's cnt. Stepping past the last grid row ends the review through
        ' FindText(False).
        If chkTableCount() = Windows.Forms.DialogResult.No Then Exit Sub
        Dim CurGridIndex As Integer

        CurGridIndex = GridView2.GetFocusedDataSourceRowIndex
        CurGridIndex = CurGridIndex + 1
        GridView2.FocusedRowHandle() = CurGridIndex

        If CurGridIndex = SubListTable.Rows.Count Then
            FindText(False, table, table2, table3, SubListTable)
            Exit Sub
        End If

        ' The grid row's cnt is the term's first match, not the repointed match held in
        ' IndexOfVal.
        CurGridIndex = CInt(SubListTable.Rows(CurGridIndex)(7))

        If CurGridIndex = table3.Rows.Count Then
            FindText(False, table, table2, table3, SubListTable)
            Exit Sub
        Else
            FindText(True, table, table2, table3, SubListTable, table3.Rows(CurGridIndex))
        End If

    End Sub

    ''' <summary>
    ''' 바꾸기
    ''' </summary>
    Private Sub LawBtn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LawBtn3.Click
        ' Table3에 데이터가 없다면 실행 중지..
        If chkTableCount() = Windows.Forms.DialogResult.No Then Exit Sub

        ' Main
        Dim main As frmMain = DirectCast(ParentForm, frmMain)
        ' Table3 행 인덱스
        Dim Table3Row As Integer = CInt(table3.Rows.Find(GridView2.GetFocusedDataRow()(12))(7))
        ' 현재 포커스 된 한글에디터 TextBlock
        Dim CurTextBlock As String = ""


        ' Table3Row starts at the table3 row keyed by the focused grid row's IndexOfVal. The loop
        ' below checks it against the text block now selected in the editor.
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.GetTextBlock(CurTextBlock)
        For Each tableRow As DataRow In table3.Rows
            If tableRow(2).ToString().Trim().Equals(CurTextBlock) Then
                ' Several rows can share a match value, so the focused grid row's full key picks
                ' the row. When nothing matches, Table3Row keeps the focused grid row's
                ' occurrence.
                If tableRow(12) = GridView2.GetFocusedDataRow()(12) Then
                    Table3Row = tableRow(7)
                    Exit For
                End If
            End If
        Next

        ' Table3 행 셋팅
        Dim Dr As DataRow = table3.Rows(Table3Row)
        ' Table3 ChangeWordArr 가져옴
        Dim ChangeWordArray() As String = ConvertRegex(GridView2.GetFocusedRowCellValue("refinetext").ToString(), False)
        ' Table3 Parent Value
        Dim PartVal() As String = TryCast(Dr("ChangeWordArr"), String())
        ' Table3 Table3 변환 카운트
        Dim val1cnt As Integer = If(PartVal Is Nothing, 0, PartVal.Length)
        ' 변환될 순화용어
        Dim changeval1 As String = ChangeWordArray(0)

        ' The candidate chosen in refinetext becomes a template, and each '($i)' is replaced by
        ' the i-th text captured for this match. Example: '~일∨때' gives '($1)일 때', and capture '갑'
        ' turns it into '갑일 때'.
        For i As Integer = 1 To val1cnt
            changeval1 = changeval1.Replace(String.Format("(${0})", i), PartVal(i - 1))
        Next

        ' 행 위치 및 컬럼 찾기
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.SetPos(CInt(Dr("nList")), CInt(Dr("nPara")), CInt(Dr("nPos")))
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.findText(Dr("val2"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DIR_FORWARD, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.SCOPE_ALL, "")
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.MoveCurrentCaret()

        ' Positioning and searching happen before ReplaceString, in the same order FindText uses.
        main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.ReplaceString(Dr("val2"), changeval1)

        Dim NextGrid As Integer = GridView2.GetFocusedDataSourceRowIndex()
        Dim NextTable3Index As Integer = CInt(Dr(7).ToString()) + 1
        Dim NextTable3Dr As DataRow
        Try
            ' An index past the last table3 row throws here, and the Catch ends the review through
            ' FindText(False).
            NextTable3Dr = table3.Rows(NextTable3Index)
            ' A further match of the same term repoints the current grid row; otherwise the grid
            ' row whose cnt equals the next index is focused.
            If Not NextTable3Dr(8) = 1 Then
                SubListTable.Rows(NextGrid)(10) = NextTable3Dr(12).ToString().Substring(0, NextTable3Dr(12).ToString().IndexOf("&"))
                SubListTable.Rows(NextGrid)(12) = NextTable3Dr(12)
                GridView2.FocusedRowHandle() = NextGrid
            Else
                For i As Integer = 0 To SubListTable.Rows.Count - 1
                    If SubListTable.Rows(i)(7) = NextTable3Index Then
                        ChangeCnt = i
                        GridView2.FocusedRowHandle() = ChangeCnt
                        Exit For
                    End If
                Next
            End If
            ' Grid Refresh
            GridView2.RefreshData()

            ' Call Function
            FindText(True, table, table2, table3, SubListTable, table3.Rows(NextTable3Index))
        Catch ex As Exception
            FindText(False, table, table2, table3, SubListTable)
        End Try
    End Sub

    ''' <summary>
    ''' 모두바꾸기
    ''' </summary>
    Private Sub LawBtn4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LawBtn4.Click
        ' Table3에 데이터가 없다면 실행 중지..
        If chkTableCount() = Windows.Forms.DialogResult.No Then Exit Sub

        ' Main
        Dim main As frmMain = DirectCast(ParentForm, frmMain)
        ' 바뀔 텍스트블록
        Dim ChangeWord As String
        ' Grid Focused Index
        Dim GridIndex As Integer = GridView2.GetFocusedDataSourceRowIndex()
        ' Table3 행 셋팅
        Dim Dr As DataRow = table3.Rows(CInt(SubListTable.Rows(GridIndex)(7)))
        ' Table3 ChangeWordArr 가져옴
        Dim ChangeWordArray() As String = ConvertRegex(GridView2.GetFocusedRowCellValue("refinetext").ToString(), False)
        ' Table3 Parent Value
        Dim PartVal() As String = TryCast(Dr("ChangeWordArr"), String())
        ' Table3 Table3 변환 카운트
        Dim val1cnt As Integer = If(PartVal Is Nothing, 0, PartVal.Length)

        ' 변환될 순화용어
        ChangeWord = ChangeWordArray(0)

        ' Replace Text
        For i As Integer = 1 To val1cnt
            ' Replace all starts from the focused term's first match (the grid row's cnt) and the
            ' chosen candidate. ChangeWord is built for that first match, while the loop below
            ' builds a separate text for each row.
            ChangeWord = ChangeWord.Replace(String.Format("(${0})", i), PartVal(i - 1))
        Next

        ' Each table3 row of the focused term is positioned, searched and replaced with its own
        ' captured texts.
        For i As Integer = 0 To table3.Rows.Count - 1
            Dim Row As DataRow = table3.Rows(i)
            ' Rows of other terms are passed over; rows are matched by val1, the target term.
            If Not Row(1).ToString() = Dr(1).ToString() Then Continue For
            Dim RowVal() As String = TryCast(Row("ChangeWordArr"), String())
            Dim RowWord As String = ChangeWordArray(0)
            For j As Integer = 1 To If(RowVal Is Nothing, 0, RowVal.Length)
                RowWord = RowWord.Replace(String.Format("(${0})", j), RowVal(j - 1))
            Next
            ' Hwp Search
            main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.SetPos(CInt(Row("nList")), CInt(Row("nPara")), CInt(Row("nPos")))
            main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.findText(Row("val2"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DIR_FORWARD, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.SCOPE_ALL, "")
            main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.MoveCurrentCaret()
            main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HOGI_VIEW).UtilHwp.ReplaceString(Row("val2"), RowWord)
        Next

        ' 순화대상 수형도 마지막 노드일 경우 Exit
        If Dr(7) = table3.Rows.Count - 1 Then
            ' When the focused term's first match is the last table3 row, the review ends through
            ' FindText(False).
            FindText(False, table, table2, table3, SubListTable)
        Else
            ' Otherwise focus moves to the next grid row and its first match is shown, or the
            ' review ends when no grid row follows.
            GridView2.FocusedRowHandle() = GridIndex + 1
            If Not SubListTable.Rows.Count - 1 < GridIndex + 1 Then
                Dim NextTable3Dr As DataRow = table3.Rows(CInt(SubListTable.Rows(GridIndex + 1)(7)))
                FindText(True, table, table2, table3, SubListTable, NextTable3Dr)
            Else
                FindText(False, table, table2, table3, SubListTable)
            End If

        End If
    End Sub

    ''' <summary>
    ''' 그리드 컨트롤 더블클릭 시 해당 행 변환..2
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView2.DoubleClick
        ' Main
        Dim main As frmMain = DirectCast(ParentForm, frmMain)
        ' Selected Index
        Dim GridIndex As Integer = GridView2.GetFocusedDataSourceRowIndex()
        ' Table3 행 셋팅
        Dim Dr As DataRow = table3.Rows(CInt(SubListTable.Rows(GridIndex)(7)))
        ' Table3 ChangeWordArr 가져옴
        Dim ChangeWordArray() As String = ConvertRegex(GridView2.GetFocusedRowCellValue("refinetext").ToString(), False)
        ' Table3 Parent Value
        Dim PartVal() As String = TryCast(Dr("ChangeWordArr"), String())
        ' Integer 순화용어 변환 갯수
        Dim val1cnt As Integer = If(PartVal Is Nothing, 0, PartVal.Length)

        ' The stored HwpData is parsed again by a parser from a new RevCoreData.
        Dim bodyCoreData = New RevCoreData()
        Dim DP As DocumentParser = bodyCoreData.getDocumentParser(LawWorkDetType.HOGI_VIEW, LawViewType.HOGI_VIEW, True)

        ' 문서를 object로 변환
        DP.toObject(HwpData, False, False)

        ' Focus stays on the clicked row, and FindText shows that term's first match from cnt, not
        ' the repointed match in IndexOfVal.
        GridView2.FocusedRowHandle() = GridIndex
        FindText(True, table, table2, table3, SubListTable, Dr)
    End Sub


    ''' <summary>
    ''' Sets the PMD entry of the main form's editor tab to False, as FindText does when the review
    ''' ends.
    ''' </summary>
    Private Sub LawBtn5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LawBtn5.Click
        Dim main As frmMain = DirectCast(ParentForm, frmMain)
        main.workspaceEditorTab(LawReviewType.PMD, 0) = False
    End Sub

    ''' <summary>
    ''' Each focus change rebuilds the combo items for the newly focused row's rule.
    ''' </summary>
    Private Sub GridView2_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView2.FocusedRowChanged
        ' 포커스 변경시 콤보박스 변환
        setComboBox()
    End Sub

    ''' <summary>
    ''' Returns DialogResult.No, boxed as Object, after a message when the grid list is empty, and
    ''' OK otherwise; the button handlers stop on No.
    ''' </summary>
    Private Function chkTableCount() As Object
        ' Table3Dtl Rows Count
        If SubListTable.Rows.Count = 0 Then
            'Table3에 데이터가 없다면 실행 중지..
            MessageHelper.openMessageBox("검토진행을 먼저 클릭해주시기 바랍니다.")
            chkTableCount = Windows.Forms.DialogResult.No
            Exit Function
        Else
            chkTableCount = Windows.Forms.DialogResult.OK
        End If
    End Function
#End Region

End Class
