' Loads the term text in LawEditorProgramInfo.EasyLawAnalysis into EasyLawTable. The user then
' reaches a before-word and its replacements through cascading level combos, or searches terms
' into a grid. The level handlers refill the next combo and open or search the reference document
' in LeHwpEditMain. While FindDr is set, the handlers select the entry matching that row instead
' of the first one; setCboData and SelectBlockChk set it from the block text and clear it after
' the cascade. The find and replace buttons build a pattern with ConvertRegex, resolve it against
' LeHwpEdit's text in SetParams, and run an HWP action stored on UtilHwpCtrl.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports System.Text.RegularExpressions


''' <summary>
''' 용어검토 : 용어검토 Text 데이터를 Form에 출력 및 데이터 검색체크
''' 1.용어검토 및 검색메소드  : SearchWord()
''' </summary>
''' <remarks></remarks>
Public Class easyLawAnalysis

    ''' <summary>
    ''' Besides building the controls, the constructor runs the HWP action ViewOptionParaMark on the
    ''' form's own editor LeHwpEditMain and wires the grid click handler by hand.
    ''' </summary>
    Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        LawFormInit(Me.Controls)
        Me.LeHwpEditMain.UtilHwp.HwpRun("ViewOptionParaMark")
        ' GridControl1_MouseClick has no Handles clause, so without this line mMouseHitPoint would
        ' never be updated.
        AddHandler GridControl1.MouseClick, AddressOf GridControl1_MouseClick
    End Sub


    ''' <summary>
    ''' Editor whose document the find and replace buttons act on. It is set from outside the form
    ''' and is separate from LeHwpEditMain, which shows the reference document that the combos open
    ''' and search.
    ''' </summary>
    Public LeHwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    ''' <summary>
    ''' Selected text that setCboData and SelectBlockChk look up in the before-words. setCboData
    ''' treats Nothing and "" alike, because VB's = compares Nothing as an empty string.
    ''' </summary>
    Public BlockText As String

    Private _LawViewMainLawData As LawViewMainLawData
    Property LawViewMainLawData() As LawViewMainLawData
        Get
            Return Me._LawViewMainLawData
        End Get
        Set(ByVal Value As LawViewMainLawData)
            Me._LawViewMainLawData = Value
        End Set
    End Property

    ''' <summary>
    ''' Term table filled by GetTextValue; SetTable lists the column indexes that the rest of the
    ''' class reads by number.
    ''' </summary>
    Private Property EasyLawTable As New DataTable
    Private returnDr As DataRow
    Private ComboDt As DataTable
    ''' <summary>
    ''' Row in the nine-column layout first, second, third, BeforeWord, firstLv, secondLv, thirdLv,
    ''' wordLv, AfterWord. While it is set, the combo handlers select the item matching its values
    ''' instead of the first item.
    ''' </summary>
    Public FindDr As DataRow = Nothing
    ''' <summary>
    ''' Set to True when setCboData finds a term containing BlockText; while it is True, setCboData
    ''' does not show the search dialog.
    ''' </summary>
    Private openSearch As Boolean = False
    Private mMouseHitPoint As Point

    ''' <summary>
    ''' Pressing Enter in TxtSearch runs this same handler.
    ''' </summary>
    Private Sub LbtnWordSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnWordSearch.Click

        LeHwpEdit.UtilHwp.GetTextBlock(BlockText)
        If TxtSearch.Text = "" Then
            MessageHelper.openMessageBox("검색할 용어를 입력하세요")
        Else
            Call SearchWord()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: SetTable must create the columns before GetTextValue adds rows, and
    ''' setCboData needs those rows to build the first combo.
    ''' </summary>
    Private Sub easyLawAnalysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetTable()
        Call GetTextValue()
        Call setCboData()
    End Sub

    ''' <summary>
    ''' Fills the first-level combo and picks its starting entry. That entry comes from FindDr if it
    ''' is set, else from the first term whose BeforeWord contains BlockText, else from a row the
    ''' user picks in frmEasyLawSearch. Selecting CboFirst sets off the CboFirst, CboSecond,
    ''' CboThird and CboBeforeWord handlers in turn, and each of them reads FindDr.
    ''' </summary>
    Private Sub setCboData()

        Me.CboFirst.Properties.Items.Clear()
        Me.CboSecond.Properties.Items.Clear()
        Me.CboThird.Properties.Items.Clear()
        Me.CboBeforeWord.Properties.Items.Clear()
        Me.CboAfterWord.Properties.Items.Clear()

        Dim dv As DataView = Me.EasyLawTable.DefaultView
        ' The distinct pairs give one item per ★ section. ComboBoxData takes the ID first, so each
        ' item's ID is firstLv and its text is the section heading.
        Dim dt As DataTable = dv.ToTable(True, "first", "firstLv")

        Dim comboFirstDataList As New List(Of Com.ComboBoxData)

        For Each dr As DataRow In dt.Rows
            comboFirstDataList.Add(New Com.ComboBoxData(dr.Item(1), dr.Item(0)))
        Next

        Me.CboFirst.Properties.Items.AddRange(comboFirstDataList)

        If Not FindDr Is Nothing Then

            ' Column 1 in FindDr's layout is second; the combo itself is matched on firstLv, which
            ' is column 4.
            If Not (FindDr(1).ToString = "") Then
                Dim Cbo1 As Com.ComboBoxData
                Cbo1 = comboFirstDataList.Find(Function(x) x.ID = FindDr(4))
                CboFirst.SelectedItem = Cbo1

            End If
        ElseIf Not (Me.BlockText = "") Then
            ' An empty row in the nine-column layout, so the copied values sit at the indexes the
            ' combo handlers read FindDr by.
            FindDr = Me.EasyLawTable.DefaultView.ToTable(False, "first", "second", "third", "BeforeWord", "firstLv", "secondLv", "thirdLv", "wordLv", "AfterWord").NewRow
            For Each dr As DataRow In Me.EasyLawTable.Rows
                ' Only the first term containing the selection is used. A selection "ab" matches a
                ' BeforeWord "xaby", not the other way round.
                If dr(4).ToString.Contains(Me.BlockText) Then
                    openSearch = True
                    ' Maps EasyLawTable's order (No, first, second, third, BeforeWord, AfterWord,
                    ' firstLv, secondLv, thirdLv, wordLv) to FindDr's order, dropping No and
                    ' moving AfterWord to the end.
                    FindDr.ItemArray = New Object() {dr(1), dr(2), dr(3), dr(4), dr(6), dr(7), dr(8), dr(9), dr(5)}
                    Dim CboSelectFirst As Com.ComboBoxData
                    CboSelectFirst = comboFirstDataList.Find(Function(x) x.ID = FindDr(4))
                    CboFirst.SelectedItem = CboSelectFirst

                    Exit For
                End If
            Next
            If openSearch = False Then
                ' When no term contains the selection, the user picks a row in a search dialog
                ' seeded with the trimmed selection.
                Dim returnFrm As New frmEasyLawSearch(Me.EasyLawTable)

                Me.returnDr = Me.EasyLawTable.NewRow
                returnFrm.TxtTerm.Text = Me.BlockText.Trim

                If returnFrm.ShowDialog(Me) = DialogResult.OK Then
                    Me.CboBeforeWord.Properties.Items.Clear()
                    Me.CboAfterWord.Properties.Items.Clear()

                    Me.returnDr = returnFrm.SelectGridView()
                    FindDr = returnDr

                    ' FindDr is now set, so this second pass takes the first branch and drives the
                    ' combos from the chosen row.
                    Call setCboData()
                End If
            End If
            ' Cleared after the cascade, so later changes the user makes to the combos fall back
            ' to selecting first items.
            FindDr = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Public entry that reruns the block lookup, loading the term table first if it is still
    ''' empty. The match copied into returnDr only decides between two paths: setCboData, which
    ''' repeats the search itself, or the search dialog.
    ''' </summary>
    Sub SelectBlockChk()

        If Me.EasyLawTable.Rows.Count = 0 Then
            Call GetTextValue()
        End If

        Dim returnFrm As New frmEasyLawSearch(Me.EasyLawTable)

        ' returnDr is a new row, so the Is Nothing check below always passes. The branch then
        ' depends on column 4 (BeforeWord), which holds text only when a term matched.
        Me.returnDr = Me.EasyLawTable.NewRow

        returnFrm.TxtTerm.EditValue = Me.BlockText

        ' Only Nothing skips the lookup. An empty BlockText matches the first row, since every
        ' string contains "".
        If Not Me.BlockText Is Nothing Then
            For Each dr As DataRow In Me.EasyLawTable.Rows
                If dr(4).ToString.Contains(Me.BlockText) Then
                    Me.returnDr.ItemArray = dr.ItemArray
                    Exit For
                End If
            Next

            If Not Me.returnDr Is Nothing Then
                If Not (Me.returnDr(4).ToString = "") Then

                    Call setCboData()

                Else
                    ' With no match, the dialog's chosen row becomes FindDr, and setCboData uses
                    ' it to select the combos.
                    If returnFrm.ShowDialog(Me) = DialogResult.OK Then
                        Me.CboBeforeWord.Properties.Items.Clear()
                        Me.CboAfterWord.Properties.Items.Clear()

                        Me.returnDr = returnFrm.SelectGridView()
                        FindDr = returnDr

                        Call setCboData()
                    End If
                End If
            End If

        End If

        ' Cleared on every path, so the next combo change is not steered by this lookup.
        FindDr = Nothing
    End Sub

    ''' <summary>
    ''' TxtSearch에 입력된 용어(,로 구분)를 검색하여 Grid에 출력하는 함수
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchWord()


        ' Copy followed by Clear gives an empty table with EasyLawTable's columns, ready to
        ' collect the matches.
        Dim easyTable As DataTable = Me.EasyLawTable.Copy
        easyTable.Clear()

        ' Each comma-separated term is trimmed and matched as a substring of BeforeWord. An empty
        ' term, as in "a,,b" or after a trailing comma, matches every row.
        Dim strArr As String() = Me.TxtSearch.Text.Trim.Split(",")
        Try
            For I As Integer = 0 To strArr.Length - 1
                For Each dr As DataRow In Me.EasyLawTable.Rows
                    Dim newDr As DataRow = easyTable.NewRow
                    ' A row that matches several terms is added once per term; the distinct
                    ' ToTable below drops the copies.
                    If dr(4).ToString.Contains(strArr(I).Trim) Then
                        newDr.ItemArray = dr.ItemArray
                        easyTable.Rows.Add(newDr)
                    End If
                Next
            Next

        Catch ex As Exception

        End Try

        ' Resets the first combo to its first item, which restarts the combo cascade next to the
        ' grid results.
        Me.CboFirst.SelectedIndex = 0

        Dim easyTableView As DataView = easyTable.DefaultView
        ' Projects to the nine-column layout used for FindDr and removes duplicates. getSelctRow
        ' reads firstLv and secondLv from this grid as columns 4 and 5.
        easyTable = easyTableView.ToTable(True, "first", "second", "third", "BeforeWord", "firstLv", "secondLv", "thirdLv", "wordLv", "AfterWord")
        Me.GridControl1.DataSource = easyTable

        Me.GridView1.BestFitColumns()
    End Sub

    ''' <summary>
    ''' Prepares the HWP action and FindReplace parameter set held on UtilHwpCtrl for the editor
    ''' LeHwpEdit; callers run Execute on those same fields right after. divideType 0 sets the
    ''' string to find and 1 sets the replacement text. The function always returns True.
    ''' </summary>
    Private Function SetParams(ByVal action As String, ByVal divideType As Integer)
        Dim cnt As Integer = 0
        Dim Ex_RxString As Match
        Dim FindReplace As String = ""
        Dim cnt1 As Integer = 0
        Dim cnt2 As Integer = 0

        Dim BeforeWord As Com.ComboBoxData = Me.CboBeforeWord.SelectedItem
        Dim AfterWord As Com.ComboBoxData = Me.CboAfterWord.SelectedItem

        ' The action name comes from the button: RepeatFind, ExecReplace or AllReplace.
        UtilHwpCtrl.ExecFindAction = Me.LeHwpEdit.AxHwpCtrl1.CreateAction(action)
        UtilHwpCtrl.FindReplacePSet = Me.LeHwpEdit.AxHwpCtrl1.CreateSet("FindReplace")
        ' GetDefault loads the action's default parameters into the set before the items below
        ' override them.
        UtilHwpCtrl.ExecFindAction.GetDefault(UtilHwpCtrl.FindReplacePSet)

        Select Case divideType
            Case 0
                ' The pattern is matched against LeHwpEdit's whole text, and the concrete text it
                ' finds becomes FindString, so HWP looks for that literal text. If nothing
                ' matches, the pattern text itself is passed on.
                Dim beforeChangeWord As String = ConvertRegex(BeforeWord.Text, True, cnt)

                Ex_RxString = Regex.Match(LeHwpEdit.UtilHwp.GetText(False), beforeChangeWord)

                If Ex_RxString.Value = "" Then
                    FindReplace = beforeChangeWord
                Else
                    FindReplace = Ex_RxString.Value
                End If

                UtilHwpCtrl.FindReplacePSet.SetItem("FindString", FindReplace)
            Case 1
                ' Captures from the first match of the before-word pattern fill the after-word's
                ' numbered slots. Example: before "~∨법률" gives (\w+)\s+법률 with cnt1 1, and after
                ' "~법" gives ($1)법. If the text holds "개정 법률", group 1 is 개정 and the replacement
                ' is 개정법.
                Dim beforeStr As String = ConvertRegex(BeforeWord.Text, True, cnt1)
                Ex_RxString = Regex.Match(LeHwpEdit.UtilHwp.GetText(False), beforeStr)

                ' arrays has cnt1 + 1 slots; only indexes 0 to cnt1 - 1 are filled.
                Dim arrays(cnt1) As String
                Dim changeStr As String
                For i As Integer = 1 To cnt1
                    arrays(i - 1) = Ex_RxString.Groups(i).Value
                Next

                changeStr = ConvertRegex(AfterWord.Text, False, cnt2)
                For I As Integer = 1 To cnt1
                    ' The closing parenthesis stops ($1) from being replaced inside ($10) when
                    ' there are ten or more slots.
                    changeStr = changeStr.Replace(String.Format("(${0})", I), arrays(I - 1))
                Next

                UtilHwpCtrl.FindReplacePSet.SetItem("ReplaceString", changeStr)
        End Select

        UtilHwpCtrl.FindReplacePSet.SetItem("IgnoreMessage", False)
        UtilHwpCtrl.FindReplacePSet.SetItem("Direction", 2) '문서끝 또는 시작까지만해라
        Return True
    End Function

    ''' <summary>
    ''' Splits a term on the markers ∨, ~, △, ( and ) into a table of literal runs and single
    ''' markers. It then rebuilds them either as a regex pattern (BeforeAfterChk True) or as a
    ''' replacement template with numbered slots (False). cnt returns the number of capture groups
    ''' in regex mode, and the number of ~ and △ slots in template mode.
    ''' </summary>
    Private Function ConvertRegex(ByVal BeforeWord As String, ByVal BeforeAfterChk As Boolean, Optional ByRef cnt As Integer = 0)
        Dim returnStr As String = ""
        Dim blockDt As New DataTable

        blockDt.Columns.Add("val1", GetType(String))

        Dim firstBool As Boolean = True
        Dim RegStr As String = "∨|~|△|\(|\)"
        Dim RegChkStr As String = System.Text.RegularExpressions.Regex.Match(BeforeWord, RegStr).Value
        Dim RegCnt As Integer

        Dim changeWord As String

        Dim tempBeforeStr As String
        Dim tempAfterStr As String


        ' A term with no marker is one literal run, escaped in regex mode, and cnt stays 0.
        If RegChkStr = "" Then
            firstBool = False
            Dim newDr As DataRow = blockDt.NewRow
            newDr(0) = BeforeWord
            blockDt.Rows.Add(newDr)
        End If


        ' Each pass cuts one token off the front: the marker itself when the remaining text starts
        ' with one, otherwise the text before the first marker. Example: "a~b" gives "a", then
        ' "~", then "b".
        Do While firstBool
            RegChkStr = System.Text.RegularExpressions.Regex.Match(BeforeWord, RegStr).Value
            RegCnt = BeforeWord.IndexOf(RegChkStr)
            If RegChkStr = "" Then
                firstBool = False
                Dim newDr As DataRow = blockDt.NewRow
                newDr(0) = BeforeWord
                blockDt.Rows.Add(newDr)
                Exit Do

            ElseIf RegChkStr = BeforeWord Then
                firstBool = False
                Dim newDr As DataRow = blockDt.NewRow
                newDr(0) = RegChkStr
                blockDt.Rows.Add(newDr)
                Exit Do
            ElseIf RegCnt = 0 Then
                tempBeforeStr = BeforeWord.Substring(0, RegChkStr.Length)
                tempAfterStr = BeforeWord.Substring(RegChkStr.Length, BeforeWord.Length - tempBeforeStr.Length)
                Dim newDr As DataRow = blockDt.NewRow
                newDr(0) = tempBeforeStr
                blockDt.Rows.Add(newDr)
                BeforeWord = tempAfterStr

            Else

                tempBeforeStr = BeforeWord.Substring(0, RegCnt)
                tempAfterStr = BeforeWord.Substring(RegCnt, BeforeWord.Length - tempBeforeStr.Length)
                Dim newDr As DataRow = blockDt.NewRow
                newDr(0) = tempBeforeStr
                blockDt.Rows.Add(newDr)
                BeforeWord = tempAfterStr
            End If
        Loop

        changeWord = ""
        ' Resets whatever value the caller passed in before counting.
        cnt = 0
        ' In regex mode, ∨ becomes one or more whitespace characters, ~ a run of word characters
        ' and △ a run of digits; the last two are captured and counted.
        If BeforeAfterChk = True Then
            For I As Integer = 0 To blockDt.Rows.Count - 1
                Dim strChar As String = blockDt.Rows(I)(0)
                Select Case strChar
                    Case "∨"
                        changeWord = String.Format("{0}{1}", changeWord, "\s+")
                    Case "~"
                        changeWord = String.Format("{0}{1}", changeWord, "(\w+)")
                        cnt = cnt + 1
                    Case "△"
                        changeWord = String.Format("{0}{1}", changeWord, "(\d+)")
                        cnt = cnt + 1
                    Case "("
                        I = I + 1
                        strChar = blockDt.Rows(I)(0)
                        changeWord = String.Format("{0}({1})", changeWord, strChar)
                        cnt = cnt + 1
                        I = I + 1
                    Case ")"
                        Continue For
                    Case Else
                        ' Literal runs are escaped, so characters such as ., ? or + in a term
                        ' match themselves.
                        changeWord = String.Format("{0}{1}", changeWord, Regex.Escape(strChar))
                End Select
            Next
        Else
            ' Slots are numbered from 1 in order of appearance, so the n-th slot in the after-word
            ' receives the n-th capture of the before-word pattern. ∨ becomes a single space, and
            ' literal runs are not escaped.
            Dim numCnt As Integer = 1

            For I As Integer = 0 To blockDt.Rows.Count - 1
                Dim strChar As String = blockDt.Rows(I)(0)
                Select Case strChar
                    Case "∨"
                        changeWord = String.Format("{0}{1}", changeWord, " ")
                    Case "~"
                        changeWord = String.Format("{0}{1}", changeWord, String.Format("(${0})", numCnt))
                        numCnt = numCnt + 1
                        cnt = cnt + 1
                    Case "△"
                        changeWord = String.Format("{0}{1}", changeWord, String.Format("(${0})", numCnt))
                        numCnt = numCnt + 1
                        cnt = cnt + 1
                    ' A parenthesized group becomes one slot, skipping its content and closing
                    ' token as in regex mode, but it is not added to cnt.
                    Case "("
                        I = I + 1
                        changeWord = String.Format("{0}{1}", changeWord, String.Format("(${0})", numCnt))
                        numCnt = numCnt + 1
                        I = I + 1
                    Case ")"
                        Continue For
                    Case Else
                        changeWord = String.Format("{0}{1}", changeWord, strChar)
                End Select
            Next

        End If

        cnt = cnt
        Return changeWord
    End Function

    ''' <summary>
    ''' Column indexes used by number across the class: 0 No, 1 first, 2 second, 3 third, 4
    ''' BeforeWord, 5 AfterWord, 6 firstLv, 7 secondLv, 8 thirdLv, 9 wordLv. The level columns are
    ''' strings, so the filters compare them to quoted numbers. GetTextValue never fills No.
    ''' </summary>
    Private Sub SetTable()
        EasyLawTable.Columns.Add("No", GetType(Integer))
        EasyLawTable.Columns.Add("first", GetType(String))
        EasyLawTable.Columns.Add("second", GetType(String))
        EasyLawTable.Columns.Add("third", GetType(String))
        EasyLawTable.Columns.Add("BeforeWord", GetType(String))
        EasyLawTable.Columns.Add("AfterWord", GetType(String))
        EasyLawTable.Columns.Add("firstLv", GetType(String))
        EasyLawTable.Columns.Add("secondLv", GetType(String))
        EasyLawTable.Columns.Add("thirdLv", GetType(String))
        EasyLawTable.Columns.Add("wordLv", GetType(String))
    End Sub

    ''' <summary>
    ''' Parses the term text line by line into EasyLawTable rows. ★ headings get firstLv 1, 2, 3 in
    ''' order. → headings number secondLv from 1 within each ★, and ● headings number thirdLv from 1
    ''' within each →; both counters restart at 0. Lines with ▶ become word rows carrying the
    ''' current headings and levels.
    ''' </summary>
    Private Sub GetTextValue()
        ' Text파일을 String배열에 담고서 배열의 갯수만큼 for문실행.
        ' ★ : 대항목 → : 항목 ● : 소항목 ■ : 대상용어 ▶ : 순화용어 구분 / : 순화용어

        Me.EasyLawTable.Rows.Clear()
        Dim tmpLine As String()
        Dim tmptext As String = LawEditorProgramInfo.EasyLawAnalysis


        Dim str3 As String
        Dim str4 As String

        Dim row1 As String = ""
        Dim row2 As String = ""
        Dim row3 As String = ""
        Dim Value1 As String = ""
        Dim Value2 As String = ""
        Dim Value1Num As Integer = 1
        Dim Value2Num As Integer = 0
        Dim Value3Num As Integer = 0
        Dim Value4Num As Integer = 0
        Dim Value5Num As Integer = 0
        Dim HtmlCnt As Integer = 1
        Dim wordCnt As Integer = 1

        Try
            tmpLine = tmptext.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim strArr As String() = LawEditorProgramInfo.EasyLawAnalysis.Split("★")
            For I As Integer = 0 To tmpLine.Length - 1
                If tmpLine(I).Contains("★") Then
                    row1 = ""
                    row2 = ""
                    row3 = ""
                    Value4Num = 0
                    Value5Num = 0
                    row1 = tmpLine(I).Replace("★", "").Trim
                    Value3Num = Value3Num + 1
                    ' J starts at the current heading's chunk and leaves only through the GoTo in
                    ' the marker-less branch. If a chunk has no line without →, ● and ▶, reading
                    ' runs on into the following chunks under the same heading.
                    For J As Integer = Value1Num To strArr.Length - 1
                        For K As Integer = 1 To strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length - 1

                            If strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K).Contains("→") Then
                                row2 = strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K).Replace("→", "").Trim
                                Value4Num = Value4Num + 1
                                wordCnt = 1
                                Value5Num = 0

                                ' A → heading followed directly by another → heading gets a row
                                ' with empty words and wordLv 0, so it still shows in the combos.
                                ' A → heading that is the last line of a section is treated the
                                ' same way.
                                If K + 1 = strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length OrElse strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K + 1).Contains("→") Then
                                    Dim newDr1 As DataRow = EasyLawTable.NewRow
                                    newDr1(1) = row1
                                    newDr1(2) = row2
                                    newDr1(3) = row3
                                    newDr1(4) = ""
                                    newDr1(5) = ""
                                    newDr1(6) = Value3Num
                                    newDr1(7) = Value4Num
                                    newDr1(8) = Value5Num
                                    newDr1(9) = 0
                                    Me.EasyLawTable.Rows.Add(newDr1)
                                End If
                            Else

                                Dim tmpArr4() As String = strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K).Split("▶")

                                ' A ● line without ▶ starts a new third level and resets the word
                                ' counter. It gets an empty placeholder row only when it is last
                                ' in the chunk or the next line is another ●.
                                If tmpArr4.Length = 1 And strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K).Contains("●") Then
                                    row3 = strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K).Replace("●", "").Trim
                                    Value5Num = Value5Num + 1
                                    wordCnt = 1
                                    If K + 1 = strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length OrElse strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(K + 1).Contains("●") Then
                                        Dim newDr2 As DataRow = EasyLawTable.NewRow
                                        newDr2(1) = row1
                                        newDr2(2) = row2
                                        newDr2(3) = row3
                                        newDr2(4) = ""
                                        newDr2(5) = ""
                                        newDr2(6) = Value3Num
                                        newDr2(7) = Value4Num
                                        newDr2(8) = Value5Num
                                        newDr2(9) = 0
                                        Me.EasyLawTable.Rows.Add(newDr2)
                                    End If
                                ElseIf tmpArr4.Length = 1 Then
                                    If strArr(J).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length = 2 Then
                                        Dim newDr2 As DataRow = EasyLawTable.NewRow
                                        newDr2(1) = row1
                                        newDr2(2) = row2
                                        newDr2(3) = row3
                                        newDr2(4) = ""
                                        newDr2(5) = ""
                                        newDr2(6) = Value3Num
                                        newDr2(7) = Value4Num
                                        newDr2(8) = Value5Num
                                        newDr2(9) = 0
                                        Me.EasyLawTable.Rows.Add(newDr2)
                                    End If
                                    Value1Num = Value1Num + 1
                                    GoTo NextLine
                                Else
                                    ' For a word line "■ A ▶ B", the left side without ■ is the
                                    ' BeforeWord and the right side is the AfterWord.
                                    str3 = tmpArr4(0).Replace("■", "").Trim

                                    ' Example: "■ A ▶ B / C" adds two rows, A→B and A→C, both with
                                    ' the same wordLv taken from wordCnt, which restarts at 1 at
                                    ' each → or ● heading. The distinct view in CboThird's handler
                                    ' then lists A once, and CboBeforeWord's handler lists B and
                                    ' C.
                                    If tmpArr4(1).Split("/").Length > 1 Then
                                        For L As Integer = 0 To tmpArr4(1).Split("/").Length - 1
                                            Dim newDr4 As DataRow = EasyLawTable.NewRow
                                            newDr4(1) = row1
                                            newDr4(2) = row2
                                            newDr4(3) = row3
                                            newDr4(4) = str3
                                            newDr4(5) = tmpArr4(1).Split("/")(L).Trim
                                            newDr4(6) = Value3Num
                                            newDr4(7) = Value4Num
                                            newDr4(8) = Value5Num
                                            newDr4(9) = wordCnt
                                            Me.EasyLawTable.Rows.Add(newDr4)
                                        Next
                                        wordCnt = wordCnt + 1
                                    Else
                                        ' A single replacement takes its wordLv from HtmlCnt,
                                        ' which counts across the whole text and is never reset,
                                        ' unlike wordCnt.
                                        str4 = tmpArr4(1).Trim

                                        Dim newDr4 As DataRow = EasyLawTable.NewRow
                                        newDr4(1) = row1
                                        newDr4(2) = row2
                                        newDr4(3) = row3
                                        newDr4(4) = str3
                                        newDr4(5) = str4
                                        newDr4(6) = Value3Num
                                        newDr4(7) = Value4Num
                                        newDr4(8) = Value5Num
                                        newDr4(9) = HtmlCnt
                                        Me.EasyLawTable.Rows.Add(newDr4)
                                        HtmlCnt = HtmlCnt + 1
                                    End If
                                End If
                            End If
                        Next
                    Next
NextLine:
                End If
            Next
        Catch ThreadAbort As System.Threading.ThreadAbortException
            'Do noting
        Catch ThreadInterrout As System.Threading.ThreadInterruptedException
            'Do noting
        Catch Nullexp As NullReferenceException
            ' A NullReferenceException, such as when LawEditorProgramInfo.EasyLawAnalysis is
            ' Nothing, shows this message. Every other exception ends the parse silently, and the
            ' rows added so far stay in the table.
            MessageHelper.openMessageBox("알법검토에 해당하는 Text파일이 없습니다. Conf 폴더의 'EasyLawText.txt'파일이 있는지 확인바랍니다")
        Catch ex As Exception
            'Do noting
        End Try

    End Sub

    ''' <summary>
    ''' Runs ExecReplace once on LeHwpEdit with the after-word template; SetParams returns True, so
    ''' the check always passes.
    ''' </summary>
    Private Sub LbtnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnChange.Click
        Dim result As Integer = 0
        If SetParams("ExecReplace", 1) = True Then
            result = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)
            Me.LeHwpEdit.UtilHwp.MoveCurrentCaret()
        End If
    End Sub

    ''' <summary>
    ''' Runs RepeatFind on LeHwpEdit for the concrete text that the before-word pattern found.
    ''' </summary>
    Private Sub LbtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnSearch.Click
        Dim result As Integer = 0
        If SetParams("RepeatFind", 0) = True Then
            result = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)
            Me.LeHwpEdit.UtilHwp.MoveCurrentCaret()
        End If
    End Sub

    Private Sub LbtnAllChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnAllChange.Click
        Dim result As Integer = 0
        If SetParams("AllReplace", 1) = True Then
            ' Starting at the top means the replace, which Direction 2 limits to the document end,
            ' covers the whole document.
            Me.LeHwpEdit.UtilHwp.MoveToBegin()

            result = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)

        End If
    End Sub


    ''' <summary>
    ''' Lists the after-words for the chosen before-word. All selected rows share one wordLv, so
    ''' every item has the same ID and the Find by FindDr(7) picks the first one. The third level
    ''' counts as 0 when CboThird is empty, which matches rows filed before any ● heading.
    ''' </summary>
    Private Sub CboBeforeWord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBeforeWord.SelectedIndexChanged
        Me.CboAfterWord.Properties.Items.Clear()

        Dim CboBeforeWorddata As Com.ComboBoxData = Me.CboBeforeWord.SelectedItem
        Dim Cbo_Afterchange As New List(Of Com.ComboBoxData)
        Dim CboFirstId As Integer, CboSecondId As Integer, CboThirdId As Integer
        Call setComBoBoxData(CboFirst.SelectedItem, CboSecond.SelectedItem, CboThird.SelectedItem, CboFirstId, CboSecondId, CboThirdId)

        Dim dr As DataRow() = Me.EasyLawTable.Select(String.Format("firstLv = '{0}' AND secondLv = '{1}' AND thirdLv = '{2}' AND wordLv = '{3}'", CboFirstId, CboSecondId, CboThirdId, CboBeforeWorddata.ID))

        For Each row As DataRow In dr
            Cbo_Afterchange.Add(New Com.ComboBoxData(row(9), row(5)))
        Next

        Me.CboAfterWord.Properties.Items.AddRange(Cbo_Afterchange)

        If FindDr Is Nothing Then
            ' Placeholder rows have an empty AfterWord, so a heading without words leaves this
            ' combo read-only.
            If Cbo_Afterchange(0).Text = "" Then
                CboAfterWord.Properties.ReadOnly = True
            Else
                CboAfterWord.Properties.ReadOnly = False
            End If

            Me.CboAfterWord.SelectedIndex = 0
        Else
            Dim cboDataSelect As Com.ComboBoxData
            cboDataSelect = Cbo_Afterchange.Find(Function(x) x.ID = FindDr(7))
            CboAfterWord.SelectedItem = cboDataSelect
        End If

    End Sub

    ''' <summary>
    ''' Lists the second-level items of the chosen section as distinct (secondLv, second) pairs.
    ''' Unless FindDr is set, it then selects the first one to continue the cascade.
    ''' </summary>
    Private Sub CboFirst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboFirst.SelectedIndexChanged
        Me.CboSecond.Properties.Items.Clear()
        Dim CboFirstdata As Com.ComboBoxData = Me.CboFirst.SelectedItem
        Dim dv As DataView = Me.EasyLawTable.DefaultView
        Dim dt As DataTable = dv.ToTable(True, "firstLv", "second", "secondLv")

        Dim dr As DataRow() = dt.Select(String.Format("firstLv = '{0}'", setComBoBoxData(CboFirstdata)))

        Dim cbo2Data As New List(Of Com.ComboBoxData)

        For Each row As DataRow In dr
            cbo2Data.Add(New Com.ComboBoxData(row(2), row(1)))
        Next


        Me.CboSecond.Properties.Items.AddRange(cbo2Data)

        ' secondLv 0 comes from rows filed under a ★ heading before any → line, so such a section
        ' has no real second level to choose.
        If cbo2Data.Item(0).ID = 0 Then
            CboSecond.Properties.ReadOnly = True
        Else
            CboSecond.Properties.ReadOnly = False
        End If

        If Me.FindDr Is Nothing Then '조회된사항이없을때.
            If cbo2Data.Item(0).Text Is Nothing Then
                CboBeforeWord.Properties.ReadOnly = True
                CboAfterWord.Properties.ReadOnly = True
                CboThird.Properties.ReadOnly = True '대항목 선택이되돼지않았을때 비활성화
            Else
                CboBeforeWord.Properties.ReadOnly = False
                CboAfterWord.Properties.ReadOnly = False
                CboThird.Properties.ReadOnly = False
            End If

            Me.CboSecond.SelectedIndex = 0
        Else
            ' FindDr(5) is secondLv in FindDr's layout.
            Dim selectCbo2Data As Com.ComboBoxData = cbo2Data.Find(Function(x) x.ID = FindDr(5))
            If selectCbo2Data Is Nothing Then
                Me.CboThird.Properties.Items.Clear()
                Me.CboBeforeWord.Properties.Items.Clear()
                Me.CboAfterWord.Properties.Items.Clear()
                Me.CboThird.SelectedItem = Nothing
                Me.CboBeforeWord.SelectedItem = Nothing
                Me.CboAfterWord.SelectedItem = Nothing

                Me.CboBeforeWord.Properties.ReadOnly = True
                Me.CboAfterWord.Properties.ReadOnly = True
                Me.CboThird.Properties.ReadOnly = True '대항목 선택이되돼지않았을때 비활성화
            Else
                CboBeforeWord.Properties.ReadOnly = False
                CboAfterWord.Properties.ReadOnly = False
                CboThird.Properties.ReadOnly = False
            End If
            ' Opens the section's reference document in LeHwpEditMain with 0 as the second ID,
            ' before the second combo selection continues the cascade.
            Me.LeHwpEditMain.UtilHwp.OpenHwpFile(Me.LeHwpEditMain, CboFirstdata.ID, 0, Nothing, True)
            Me.CboSecond.SelectedItem = selectCbo2Data

        End If

    End Sub

    ''' <summary>
    ''' Lists the third-level items for the chosen section and item, and opens the matching document
    ''' in LeHwpEditMain. It then selects a third item or, when there is no real third level, fills
    ''' the word list directly.
    ''' </summary>
    Private Sub CboSecond_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSecond.SelectedIndexChanged
        Me.CboThird.Properties.Items.Clear()
        Me.CboThird.SelectedItem = Nothing
        Dim CboFirstdata As Com.ComboBoxData = Me.CboFirst.SelectedItem
        Dim CboSecondDatas As Com.ComboBoxData = Me.CboSecond.SelectedItem

        Dim dv As DataView = Me.EasyLawTable.DefaultView
        Dim dt As DataTable = dv.ToTable(True, "third", "firstLv", "secondLv", "thirdLv")
        Dim dr As DataRow()
        Dim cbo3Data As New List(Of Com.ComboBoxData)
        Dim Cbo3IDValue As Integer
        Dim Cbo2IDValue As Integer

        ' The four-argument overload fills its third and fourth arguments with the first and
        ' second IDs in that order, whatever the variables are called.
        Call setComBoBoxData(CboFirstdata, CboSecondDatas, Cbo3IDValue, Cbo2IDValue)
        dr = dt.Select(String.Format("firstLv = '{0}' AND secondLv = '{1}'", Cbo3IDValue, Cbo2IDValue))

        For Each row As DataRow In dr
            cbo3Data.Add(New Com.ComboBoxData(row(3), row(0)))
        Next


        Me.CboThird.Properties.Items.AddRange(cbo3Data)

        Me.LeHwpEditMain.UtilHwp.OpenHwpFile(Me.LeHwpEditMain, CboFirstdata.ID, CboSecondDatas.ID, Nothing, True)

        Me.LeHwpEditMain.Focus()
        If Not FindDr Is Nothing Then
            ' thirdLv 0 means the row lies before any ● heading, so no third item is selected and
            ' CboThird's handler is called directly. With no selection, that handler uses third ID
            ' 0, which matches those rows.
            If FindDr(6) = 0 Then
                Me.CboThird.Properties.ReadOnly = True
                CboThird_SelectedIndexChanged(sender, New EventArgs())
            Else
                Me.CboThird.Properties.ReadOnly = False
                Dim cbo3Select As Com.ComboBoxData = cbo3Data.Find(Function(x) x.ID = FindDr(6))
                CboThird.SelectedItem = cbo3Select
            End If
        ElseIf cbo3Data(0).ID = 0 Then
            Me.CboThird.Properties.ReadOnly = True
            ' Without FindDr, the item's heading text is searched in the reference document before
            ' the word list is filled.
            Me.LeHwpEditMain.UtilHwp.findText(CboSecondDatas.Text, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "")
            CboThird_SelectedIndexChanged(sender, New EventArgs())
        Else
            Me.CboThird.Properties.ReadOnly = False
            CboThird.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Lists distinct (wordLv, BeforeWord) pairs for the three chosen levels, so a before-word with
    ''' several replacements appears once. When CboThird has a selection, its heading is also
    ''' searched in LeHwpEditMain.
    ''' </summary>
    Private Sub CboThird_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboThird.SelectedIndexChanged

        Me.CboBeforeWord.Properties.Items.Clear()

        Dim CboFirstdata As Com.ComboBoxData = Me.CboFirst.SelectedItem
        Dim CboSeconddata As Com.ComboBoxData = Me.CboSecond.SelectedItem
        Dim CboThirddata As Com.ComboBoxData = Me.CboThird.SelectedItem
        Dim Cbo_Beforechange As New List(Of Com.ComboBoxData)
        Dim Cbo_Afterchange As New List(Of Com.ComboBoxData)
        Dim CboFirstId As Integer, CboSecondId As Integer, CboThirdId As Integer
        Dim dr As DataRow()
        Call setComBoBoxData(CboFirstdata, CboSeconddata, CboThirddata, CboFirstId, CboSecondId, CboThirdId)

        Dim dv As DataView = Me.EasyLawTable.DefaultView
        Dim dt As DataTable = dv.ToTable(True, "firstLv", "secondLv", "thirdLv", "wordLv", "BeforeWord")

        dr = dt.Select(String.Format("firstLv = '{0}' AND secondLv = '{1}' AND thirdLv = '{2}'", CboFirstId, CboSecondId, CboThirdId))

        For Each row As DataRow In dr
            Cbo_Beforechange.Add(New Com.ComboBoxData(row(3), row(4)))
        Next


        Me.CboBeforeWord.Properties.Items.AddRange(Cbo_Beforechange)

        If CboThirddata Is Nothing Then
            If Not Me.FindDr Is Nothing Then
                If Cbo_Beforechange(0).Text = "" Then
                    Me.CboBeforeWord.Properties.ReadOnly = True
                Else
                    Me.CboBeforeWord.Properties.ReadOnly = False
                    Dim CboSelect As Com.ComboBoxData
                    ' FindDr(3) is BeforeWord, so the before-word is matched by its text, not by
                    ' wordLv.
                    CboSelect = Cbo_Beforechange.Find(Function(x) x.Text = FindDr(3))
                    Me.CboBeforeWord.SelectedItem = CboSelect
                End If
            Else
                If Cbo_Beforechange(0).Text = "" Then
                    Me.CboBeforeWord.Properties.ReadOnly = True
                Else
                    Me.CboBeforeWord.Properties.ReadOnly = False
                End If
                Me.CboBeforeWord.SelectedIndex = 0
            End If
        Else
            If Not Me.FindDr Is Nothing Then
                Dim CboSelect As Com.ComboBoxData
                CboSelect = Cbo_Beforechange.Find(Function(x) x.Text = FindDr(3))
                Me.CboBeforeWord.SelectedItem = CboSelect
            Else
                If Cbo_Beforechange(0).Text = "" Then
                    Me.CboBeforeWord.Properties.ReadOnly = True
                Else
                    Me.CboBeforeWord.Properties.ReadOnly = False
                End If
                Me.CboBeforeWord.SelectedIndex = 0
            End If
            Me.LeHwpEditMain.UtilHwp.findText(CboThirddata.Text, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "")
            Me.LeHwpEditMain.UtilHwp.MoveCurrentCaret()

        End If

    End Sub

    ''' <summary>
    ''' Null-safe level lookups for the combo handlers: a missing first or second selection counts
    ''' as 1, meaning the first section or item.
    ''' </summary>
    Private Function setComBoBoxData(ByVal ComboFirst As Com.ComboBoxData)
        Dim valueId As Integer
        If ComboFirst Is Nothing Then
            valueId = 1
        Else
            valueId = ComboFirst.ID
        End If

        Return valueId
    End Function

    Private Sub setComBoBoxData(ByVal firstComBoBox As Com.ComboBoxData, ByVal secondComBoBox As Com.ComboBoxData, ByRef first_ID As Integer, ByRef second_ID As Integer)

        If firstComBoBox Is Nothing Then
            first_ID = 1
        Else
            first_ID = firstComBoBox.ID
        End If

        If secondComBoBox Is Nothing Then
            second_ID = 1
        Else
            second_ID = secondComBoBox.ID
        End If
    End Sub

    Private Sub setComBoBoxData(ByVal firstCboData As Com.ComboBoxData, ByVal secondCboData As Com.ComboBoxData, ByVal thirdCboData As Com.ComboBoxData, ByRef first_ID As Integer, ByRef second_ID As Integer, ByRef Third_ID As Integer)

        If firstCboData Is Nothing Then
            first_ID = 1
        Else
            first_ID = firstCboData.ID
        End If


        If secondCboData Is Nothing Then
            second_ID = 1
        Else
            second_ID = secondCboData.ID
        End If

        ' The third level defaults to 0, not 1, because rows filed before the first ● in an item
        ' carry thirdLv 0.
        If thirdCboData Is Nothing Then
            Third_ID = 0
        Else
            Third_ID = thirdCboData.ID
        End If
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call LbtnWordSearch_Click(sender, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Opens the reference document for the focused grid row. The grid uses the nine-column layout,
    ''' so columns 4 and 5 are firstLv and secondLv.
    ''' </summary>
    Private Sub getSelctRow()

        Dim CBO_Afterchange As String = ""
        Dim CBO_Beforechange As String = ""
        Dim AfterChangeSelectedIndex As Integer = 0
        Dim BeforeChangeSelectedIndex As Integer = 0

        returnDr = Me.GridView1.GetFocusedDataRow

        Me.LeHwpEditMain.UtilHwp.OpenHwpFile(Me.LeHwpEditMain, returnDr(4), returnDr(5), Nothing, True)

    End Sub


    ''' <summary>The point clicked in the word list.</summary>
    Private Sub GridControl1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Stores the click position relative to GridControl1, as given by the mouse event.
        mMouseHitPoint = New Point(e.X, e.Y)
    End Sub

End Class
