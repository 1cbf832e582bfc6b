' Searches a table of terms grouped in up to three category levels and shows the matches in a
' grid. On Load, SetTable creates the eight columns, GetTextValue fills the rows, and setCboData
' builds the first-level combo and binds the full table. SearchWord reads the combo selections and
' TxtSearch, narrows by category with DataTable.Select, and then matches words against the first,
' second, third and searchTitle columns, using FirstLoop to intersect space-separated words.
' SelectBlockChk looks up a selected block's text in the same table or falls back to a search
' dialog. ConvertRegex turns a marker pattern into a regex or a replacement string, and the menu
' buttons pass their work to the parent frmMain.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

Imports System.Threading

Imports Newtonsoft.Json.Linq
Imports System.Web

Partial Public Class uSubCheckAndReplaceWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Sub New()
        '해당 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent must run before LawFormInit and before the btn_tabCheckSpace label
        ' is set, since both use controls it creates.
        Call LawUtilCom.LawFormInit(Me.Controls)

        LeHwpEditMain.UtilHwp.HwpRun("ViewOptionParaMark")

        btn_tabCheckSpace.Text = "표준국어사전"
    End Sub

    ''' <summary>
    ''' Master term table shared by every method here. After SetTable its columns by index are 0 No,
    ''' 1 first, 2 second, 3 third, 4 searchTitle, 5 firstLv, 6 secondLv, 7 thirdLv, and the
    ''' searches below address them by those indexes.
    ''' </summary>
    Private Property EasyLawTable As DataTable = New DataTable
    Private customSizeChk As Boolean = False
    ''' <summary>
    ''' Filled from LawViewMainLawData on the first Enter while it is still empty, so a value preset
    ''' by a caller is kept.
    ''' </summary>
    Public strLawName As String = ""

    '프로퍼티
    Public Property LawViewMainLawData As LawViewMainLawData

#Region "버튼이벤트"
    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both menu buttons cast the hosting form to frmMain, which throws InvalidCastException if
        ' it is another form, and leave the work to MenuProcess with the given event type.
        Dim frmMain As frmMain = CType(Me.ParentForm, frmMain)

        CType(Me.ParentForm, frmMain).MenuProcess(LawMenuEventType.LawShortChange)
    End Sub

    Private Sub LawBtn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmMain As frmMain = CType(Me.ParentForm, frmMain)

        CType(Me.ParentForm, frmMain).MenuProcess(LawMenuEventType.BracketRevisionOpen)
    End Sub

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Acts as a toggle: it opens one frmSentenceExamine bound to LeHwpEditMain1 when no form
        ' of that name is open, and otherwise closes the open one.
        If Application.OpenForms("frmSentenceExamine") Is Nothing Then
            Dim frmMain As frmMain = CType(Me.ParentForm, frmMain)
            Dim frmSentenceExamine As New frmSentenceExamine(LeHwpEditMain1)
            frmSentenceExamine.frmMain = frmMain
            LawUtilCom.FormShow(frmSentenceExamine, frmMain, False, False)
        Else
            Application.OpenForms("frmSentenceExamine").Close()
        End If

    End Sub
#End Region

    Private Sub LbtnWordSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnWordSearch.Click
        ' ThreadAbortException and ThreadInterruptedException are swallowed without a message; any
        ' other failure is logged and shown as RError.ERR0001.
        Try
            SearchWord()
        Catch tae As ThreadAbortException
        Catch tie As ThreadInterruptedException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

#Region "인포맥스 로드"
    Private Sub easyLawAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: SetTable must add the columns before GetTextValue fills rows and before
        ' setCboData reads first and firstLv.
        Call SetTable()
        Call GetTextValue()
        Call setCboData()
    End Sub
#End Region

#Region "폼 활성화시 이벤트"
    Private Sub uCheckAndReplaceWords_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' LawViewMainLawData must be assigned before the control first receives focus, or reading
        ' LawName here throws NullReferenceException.
        If strLawName = "" Then
            strLawName = LawViewMainLawData.LawName
        End If

    End Sub
#End Region

#Region "콤보박스데이터"
    Private Sub setCboData()
        CboFirst.Properties.Items.Clear()
        CboSecond.Properties.Items.Clear()
        CboThird.Properties.Items.Clear()
        CboSecond.SelectedItem = Nothing
        CboThird.SelectedItem = Nothing

        Dim dataView As DataView = EasyLawTable.DefaultView
        ' ToTable with distinct set to True yields one row per unique (first, firstLv) pair, so a
        ' category shared by many terms appears once in the combo.
        Dim ViewTable As DataTable = dataView.ToTable(True, "first", "firstLv")

        Dim FList As List(Of ComboBoxData) = New List(Of ComboBoxData)
        For Each dr As DataRow In ViewTable.Rows
            ' Item(1) is firstLv and Item(0) is first, so the level code goes first and the label
            ' second, the same order as the 전체 entry that passes 0 and its label. SearchWord
            ' filters firstLv by the item's ID and compares its Text to 전체.
            FList.Add(New ComboBoxData(dr.Item(1), dr.Item(0), Nothing))
        Next

        CboFirst.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
        CboFirst.Properties.Items.AddRange(FList)

        ' Binding the full table here means the grid shows every term until SearchWord rebinds it.
        GridControl2.DataSource = EasyLawTable

        CboFirst.SelectedIndex = 0

    End Sub
#End Region

#Region "선택텍스트 확인"
    Public Sub SelectBlockChk()

        ' Loads the term table on demand if it is still empty.
        If EasyLawTable.Rows.Count = 0 Then
            GetTextValue()
        End If
        Dim searchForm As frmEasyLawSearch = New frmEasyLawSearch(Me.EasyLawTable)

        ' NewRow creates a detached row whose fields are DBNull, so returnDr is never Nothing
        ' below. An empty No column (DBNull.ToString gives an empty string) is what signals that
        ' no row matched.
        returnDr = EasyLawTable.NewRow

        searchForm.TxtTerm.EditValue = BlockText

        If BlockText IsNot Nothing Then
            ' Takes the first row whose searchTitle column contains the block text and copies its
            ' values; later matches are ignored.
            For Each row As DataRow In EasyLawTable.Rows
                If row(4).ToString.Contains(BlockText) Then
                    returnDr.ItemArray = row.ItemArray
                    Exit For
                End If
            Next
            If returnDr IsNot Nothing Then
                If returnDr(0).ToString() <> "" Then
                    setCboData()
                Else
                    ' With no match, the user picks a row in frmEasyLawSearch, which is prefilled
                    ' with the block text, and Cancel changes nothing. FindDr holds the picked row
                    ' only until the end of this method, where it is reset.
                    If searchForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        returnDr = CType(searchForm.SelectGridView, DataRow)
                        FindDr = returnDr
                        setCboData()
                    End If
                End If
            End If
        End If
        ' The dialog is disposed on every path, including when BlockText is Nothing and the dialog
        ' was never shown.
        searchForm.Dispose()
        FindDr = Nothing

    End Sub
#End Region

#Region "관련법령검색 내 자료검색"
    ''' <summary>
    ''' Runs in two modes chosen by the first combo: with 전체 the whole table is searched, and
    ''' otherwise the rows of the selected category are picked first. Text with + adds a row once
    ''' per term it matches, so the result is a union that can hold a row twice. Text with spaces
    ''' keeps only rows containing every word, through FirstLoop, and plain text is a single
    ''' substring match. The + test comes before the space test, so 'a+b c' takes the + path with
    ''' the terms 'a' and 'b c'.
    ''' </summary>
    Private Sub SearchWord()

        ' Copy followed by Clear gives an empty table with the same eight columns to receive the
        ' result rows.
        Dim SearchTable As DataTable = EasyLawTable.Copy()
        SearchTable.Clear()

        Dim SearchText As String = TxtSearch.Text.Trim

        ' OrWord splits on single spaces, so repeated spaces give empty entries, which the loops
        ' skip.
        Dim andWord() As String = SearchText.Split("+")
        Dim OrWord() As String = TxtSearch.Text.Trim.Split(" ")
        Dim firstChk As Boolean = False
        Dim FirstList As DataRow() = Nothing

        Dim FirstCbo As ComboBoxData = CboFirst.SelectedItem
        Dim SecondCbo As ComboBoxData = CboSecond.SelectedItem
        Dim ThirdCbo As ComboBoxData = CboThird.SelectedItem

        If FirstCbo.Text = "전체" Then

            If TxtSearch.Text.Trim <> "" Then
                If TxtSearch.Text.Trim.Contains("+") Then
                    For i As Integer = 0 To andWord.Length - 1
                        If andWord(i) = "" Then
                            Continue For
                        End If

                        ' The ElseIf chain adds a row at most once per term, even if several of
                        ' the first, second, third and searchTitle columns match.
                        For Each dr As DataRow In EasyLawTable.Rows
                            Dim addDr As DataRow = SearchTable.NewRow()
                            If dr(1).ToString.Contains(andWord(i).Trim()) Then
                                addDr.ItemArray = dr.ItemArray
                                SearchTable.Rows.Add(addDr)
                            ElseIf dr(2).ToString.Contains(andWord(i).Trim) Then
                                addDr.ItemArray = dr.ItemArray
                                SearchTable.Rows.Add(addDr)
                            ElseIf dr(3).ToString.Contains(andWord(i).Trim) Then
                                addDr.ItemArray = dr.ItemArray
                                SearchTable.Rows.Add(addDr)
                            ElseIf dr(4).ToString.Contains(andWord(i).Trim) Then
                                addDr.ItemArray = dr.ItemArray
                                SearchTable.Rows.Add(addDr)
                            End If
                        Next
                    Next
                ElseIf TxtSearch.Text.Trim.Contains(" ") Then
                    ' With firstChk False, the first FirstLoop call searches the whole table and
                    ' sets the flag, so each later word narrows that result. Example: '도로 교통'
                    ' first collects rows containing 도로, then keeps those that also contain 교통.
                    firstChk = False
                    For j As Integer = 0 To OrWord.Length - 1
                        If OrWord(j) = "" Then
                            Continue For
                        End If
                        SearchTable = Me.FirstLoop(OrWord(j), SearchTable, firstChk)
                    Next
                Else
                    For Each dr As DataRow In EasyLawTable.Rows
                        Dim addDr As DataRow = SearchTable.NewRow()
                        If dr(1).ToString.Contains(TxtSearch.Text.Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(2).ToString.Contains(TxtSearch.Text.Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(3).ToString.Contains(TxtSearch.Text.Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(4).ToString.Contains(TxtSearch.Text.Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        End If
                    Next
                End If

            Else
                ' Empty search text binds the master table itself rather than a copy.
                SearchTable = EasyLawTable
            End If

        Else
            ' Picks the rows of the selected category. A 전체 entry at a lower level drops that
            ' level from the filter; for example, first=A, second=B and third=전체 filters on
            ' firstLv and secondLv only.
            If SecondCbo Is Nothing And ThirdCbo Is Nothing Then
                FirstList = EasyLawTable.Select(String.Format("firstLv='{0}'", FirstCbo.ID))
            ElseIf Not (SecondCbo Is Nothing) And ThirdCbo Is Nothing Then
                If SecondCbo.Text = "전체" Then
                    FirstList = EasyLawTable.Select(String.Format("firstLv='{0}'", FirstCbo.ID))
                Else
                    FirstList = EasyLawTable.Select(String.Format("firstLv='{0}' AND secondLv='{1}'", FirstCbo.ID, SecondCbo.ID))
                End If
            ElseIf Not (SecondCbo Is Nothing) And Not (ThirdCbo Is Nothing) Then
                If SecondCbo.Text = "전체" Then
                    FirstList = EasyLawTable.Select(String.Format("firstLv='{0}'", FirstCbo.ID))
                ElseIf Not (SecondCbo.Text = "전체") And ThirdCbo.Text = "전체" Then
                    FirstList = EasyLawTable.Select(String.Format("firstLv='{0}' AND secondLv='{1}'", FirstCbo.ID, SecondCbo.ID))
                Else
                    FirstList = EasyLawTable.Select(String.Format("firstLv='{0}' AND secondLv='{1}' AND thirdLv='{2}'", FirstCbo.ID, SecondCbo.ID, ThirdCbo.ID))
                End If

            End If

            ' Unlike the 전체 branch, these tests use the untrimmed text, so a leading or trailing +
            ' or space also selects a mode.
            If TxtSearch.Text.Contains("+") Then
                For i As Integer = 0 To andWord.Length - 1
                    If andWord(i) = "" Then
                        Continue For
                    End If
                    For Each dr As DataRow In FirstList
                        Dim addDr As DataRow = SearchTable.NewRow()
                        If dr(1).ToString.Contains(andWord(i).Trim()) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(2).ToString.Contains(andWord(i).Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(3).ToString.Contains(andWord(i).Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        ElseIf dr(4).ToString.Contains(andWord(i).Trim) Then
                            addDr.ItemArray = dr.ItemArray
                            SearchTable.Rows.Add(addDr)
                        End If
                    Next
                Next
            ElseIf TxtSearch.Text.Contains(" ") Then
                ' The category rows are loaded first and firstChk is set True, so every word,
                ' including the first, filters within the category instead of searching the whole
                ' table.
                For Each dr As DataRow In FirstList
                    SearchTable.ImportRow(dr)
                Next
                firstChk = True
                For j As Integer = 0 To OrWord.Length - 1
                    If OrWord(j) = "" Then
                        Continue For
                    End If
                    SearchTable = Me.FirstLoop(OrWord(j), SearchTable, firstChk)
                Next
            Else
                ' This single-term match checks only first, second and third, not searchTitle.
                ' Empty text matches every category row, because every string contains the empty
                ' string.
                For Each dr As DataRow In FirstList
                    Dim addDr As DataRow = SearchTable.NewRow()
                    If dr(1).ToString.Contains(TxtSearch.Text.Trim) Then
                        addDr.ItemArray = dr.ItemArray
                        SearchTable.Rows.Add(addDr)
                    ElseIf dr(2).ToString.Contains(TxtSearch.Text.Trim) Then
                        addDr.ItemArray = dr.ItemArray
                        SearchTable.Rows.Add(addDr)
                    ElseIf dr(3).ToString.Contains(TxtSearch.Text.Trim) Then
                        addDr.ItemArray = dr.ItemArray
                        SearchTable.Rows.Add(addDr)
                    End If
                Next

            End If
        End If

        ' FirstList is set only on the category path, so the caret moves only there. Column 4 of
        ' the first category row is converted with CInt and used as the middle argument of SetPos,
        ' so it must hold numeric text on this path.
        If FirstList IsNot Nothing AndAlso FirstList.Length > 0 Then
            LeHwpEditMain.UtilHwp.SetPos(0, CInt(FirstList(0).Item(4)), 0)
            LeHwpEditMain.UtilHwp.MoveCurrentCaret()
        End If

        ' BestFitColumns resizes the grid columns to fit the new rows.
        GridControl2.DataSource = SearchTable
        GridView2.BestFitColumns()
    End Sub

    'And조건 루핑
    Private Function FirstLoop(ByVal AND_word As String, ByVal SearchTable As DataTable, ByRef FirstChk As Boolean) As DataTable

        ' FirstChk is ByRef, so the caller's flag flips after the first word. On that first call,
        ' matching rows of the whole master table are appended to the passed table itself, which
        ' is then returned. On later calls, a new empty table with the same columns receives only
        ' the passed rows that still match, which gives an intersection. Matching looks at first,
        ' second and third only.
        Dim FirstTable As DataTable = New DataTable
        FirstTable = SearchTable.Copy()
        FirstTable.Clear()
        If FirstChk = False Then
            For Each dr As DataRow In EasyLawTable.Rows
                Dim addDr As DataRow = SearchTable.NewRow()
                If dr(1).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    SearchTable.Rows.Add(addDr)
                ElseIf dr(2).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    SearchTable.Rows.Add(addDr)
                ElseIf dr(3).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    SearchTable.Rows.Add(addDr)
                End If
            Next
            FirstChk = True
            Return SearchTable
        Else
            For Each dr As DataRow In SearchTable.Rows
                Dim addDr As DataRow = FirstTable.NewRow()
                If dr(1).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    FirstTable.Rows.Add(addDr)
                ElseIf dr(2).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    FirstTable.Rows.Add(addDr)
                ElseIf dr(3).ToString.Contains(AND_word) Then
                    addDr.ItemArray = dr.ItemArray
                    FirstTable.Rows.Add(addDr)
                End If
            Next
            Return FirstTable
        End If

    End Function

    '정규식 변환
    Private Function ConvertRegex(ByVal BeforeWord As String, ByVal BeforeAfterChk As Boolean, Optional ByRef cnt As Integer = 0)

        ' Splits BeforeWord into tokens at the markers ∨, ~, △, ( and ). From those tokens it
        ' builds either a search pattern (BeforeAfterChk True) or a replacement string (False),
        ' returns it, and sets cnt to the count k.
        Dim blockAnyChk As Boolean = True
        Dim RegexWord As String = BeforeWord    '조회대상 
        Dim VarWord As String
        VarWord = Regex.Match(RegexWord, "∨|~|△|\(|\)").Value
        Dim PerfectWord As String
        Dim si As Integer

        Dim SearchTable As DataTable = New DataTable  '~,∨,(,),△ 를 분할하여 담는 테이블
        SearchTable.Columns.Add("val1", GetType(String))
        Dim addDr As DataRow
        'Convert
        If VarWord = "" Then
            ' Without any marker, the word is kept as one token and the replacement branch is
            ' forced, so the word comes back unchanged with cnt 0.
            BeforeAfterChk = False
            blockAnyChk = False
            addDr = SearchTable.NewRow()
            addDr(0) = RegexWord
            SearchTable.Rows.Add(addDr)
        End If

        ' Each pass cuts one token from the front: a marker at index 0 becomes its own token,
        ' otherwise the text before the first marker does, and the rest is processed again.
        ' Example: '제~조∨(항)' gives 제, ~, 조, ∨, (, 항 and ).
        While blockAnyChk
            VarWord = Regex.Match(RegexWord, "∨|~|△|\(|\)").Value
            si = RegexWord.IndexOf(VarWord)  '앞에 단어가 존재하는지 인덱스 번호로 확인

            If VarWord = "" Then
                blockAnyChk = False
                addDr = SearchTable.NewRow()
                addDr(0) = RegexWord
                SearchTable.Rows.Add(addDr)
                Exit While
            End If
            ' A remainder that is exactly one marker ends the loop, with that marker as the last
            ' token.
            If VarWord = RegexWord Then
                blockAnyChk = False
                addDr = SearchTable.NewRow()
                addDr(0) = VarWord
                SearchTable.Rows.Add(addDr)
                Exit While
            End If

            If si = 0 Then '찾아낸 문자가 첫번째라면
                PerfectWord = RegexWord.Substring(0, VarWord.Length)
                Dim mu As String = RegexWord.Substring(VarWord.Length, RegexWord.Length - PerfectWord.Length)
                addDr = SearchTable.NewRow()
                addDr(0) = PerfectWord
                SearchTable.Rows.Add(addDr)
                RegexWord = mu
            Else
                PerfectWord = RegexWord.Substring(0, si)
                Dim mu As String = RegexWord.Substring(si, RegexWord.Length - PerfectWord.Length)
                addDr = SearchTable.NewRow()
                addDr(0) = PerfectWord
                SearchTable.Rows.Add(addDr)
                RegexWord = mu
            End If

        End While

        Dim ConvertRegexStr As String = ""
        Dim k As Integer = 0  'cnt용 k
        ' Builds the search pattern: ∨ becomes \s+, ~ a (\w+) group, △ a (\d+) group, and ( wraps
        ' the next token in a group and skips the token after it, which is expected to be ). Other
        ' tokens are appended without escaping, so regex metacharacters in them keep their
        ' meaning. The example above gives 제(\w+)조\s+(항) with k = 2.
        If BeforeAfterChk Then
            For i As Integer = 0 To SearchTable.Rows.Count - 1
                Dim str As String = SearchTable.Rows(i).Item(0)
                Select Case str
                    Case "∨"
                        ConvertRegexStr = ConvertRegexStr & "\s+"
                    Case "~"
                        ConvertRegexStr = ConvertRegexStr & "(\w+)"
                        k = k + 1
                    Case "△"
                        ConvertRegexStr = ConvertRegexStr & "(\d+)"
                        k = k + 1
                    Case "("
                        ' Changing the loop variable skips tokens: i moves to the grouped text,
                        ' then past the closing marker, before Next advances again.
                        i = i + 1
                        Dim str2 As String = SearchTable.Rows(i).Item(0)
                        ConvertRegexStr = ConvertRegexStr & "(" & str2 & ")"
                        k = k + 1
                        i = i + 1
                    Case ")"
                    Case Else
                        ConvertRegexStr = ConvertRegexStr & str
                End Select
            Next

        Else

            ' Builds the replacement string: stack numbers the groups in order, so each ~, △ or (
            ' group becomes $n in literal parentheses, and ∨ becomes one space. The example gives
            ' 제($1)조 ($2), but here only ~ and △ raise k, so cnt is 1.
            Dim stack As Integer = 1
            For i As Integer = 0 To SearchTable.Rows.Count - 1
                Dim str As String = SearchTable.Rows(i).Item(0)
                Select Case str
                    Case "∨"
                        ConvertRegexStr = ConvertRegexStr & " "

                    Case "~"
                        ConvertRegexStr = ConvertRegexStr & "($" & stack & ")"
                        stack = stack + 1
                        k = k + 1
                    Case "△"
                        ConvertRegexStr = ConvertRegexStr & "($" & stack & ")"
                        stack = stack + 1
                        k = k + 1
                    Case "("
                        i = i + 1
                        ConvertRegexStr = ConvertRegexStr & "($" & stack & ")"
                        stack = stack + 1
                        i = i + 1
                    Case ")"
                    Case Else
                        ConvertRegexStr = ConvertRegexStr & str
                End Select
            Next
        End If

        cnt = k
        Return ConvertRegexStr  '대체대상 문자열 리턴
    End Function

#End Region

    Private Sub SetTable()

        EasyLawTable.Columns.Add("No", GetType(Integer))
        EasyLawTable.Columns.Add("first", GetType(String))
        EasyLawTable.Columns.Add("second", GetType(String))
        EasyLawTable.Columns.Add("third", GetType(String))
        EasyLawTable.Columns.Add("searchTitle", GetType(String))
        EasyLawTable.Columns.Add("firstLv", GetType(String))
        EasyLawTable.Columns.Add("secondLv", GetType(String))
        EasyLawTable.Columns.Add("thirdLv", GetType(String))
    End Sub

End Class
