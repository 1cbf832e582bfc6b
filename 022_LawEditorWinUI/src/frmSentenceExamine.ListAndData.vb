' Builds the lists for a term review of the revised document and moves the editor to each finding.
' Term lines from a settings text go through DataSet into table and table2, which are paired by a
' shared running key. DataSet2 then fills the derived columns of table, and DataSet3 builds table3
' and newTable. FindText places the caret in the Revise HWP control at the focused row's position,
' and setComboBox offers table2's alternatives as choices for refinetext. SetListColumn must
' define the columns once before any load, because the loaders write by column index.
Imports System.Web.HttpUtility
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Threading
Imports LawEditor.FrameWork.HwpControl
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports LawEditor.FrameWork.Resource
Imports DevExpress.Data
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Linq
Imports DevExpress.XtraTreeList
Imports LawEditor.FrameWork
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraBars

Partial Public Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Defines the column layouts. newTable is the form's field, not a parameter. All columns hold
    ''' strings except ChangeWordArr (string array), chk (Boolean), TotalCnt (Integer) and Color.
    ''' DataSet and DataSet2 write table by index, so key, val1, val2, ChangeWordCnt must stay in
    ''' this order. A second call throws DuplicateNameException, since the columns already exist.
    ''' </summary>
    Private Sub SetListColumn(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        table.Columns.Add("key", GetType(System.String))
        table.Columns.Add("val1", GetType(System.String))
        table.Columns.Add("val2", GetType(System.String))
        table.Columns.Add("ChangeWordCnt", GetType(System.String))
        table2.Columns.Add("key", GetType(System.String))
        table2.Columns.Add("val1", GetType(System.String))
        table2.Columns.Add("val2", GetType(System.String))
        table3.Columns.Add("key", GetType(System.String))
        table3.Columns.Add("val1", GetType(System.String))
        table3.Columns.Add("val2", GetType(System.String))
        table3.Columns.Add("nList", GetType(System.String))
        table3.Columns.Add("nPara", GetType(System.String))
        table3.Columns.Add("nPos", GetType(System.String))
        table3.Columns.Add("Part", GetType(System.String))
        table3.Columns.Add("cnt", GetType(System.String))
        table3.Columns.Add("val1cnt", GetType(System.String))
        table3.Columns.Add("ChangeWordArr", GetType(System.String()))
        table3.Columns.Add("REGEX", GetType(System.String))
        table3.Columns.Add("SortIndex", GetType(System.String))
        table3.Columns.Add("ParentPartSymbol", GetType(System.String))
        table3.Columns.Add("chk", GetType(Boolean))
        table3.Columns.Add("refinetext", GetType(System.String))
        newTable.Columns.Add("key", GetType(System.String))
        newTable.Columns.Add("val1", GetType(System.String))
        newTable.Columns.Add("val2", GetType(System.String))
        newTable.Columns.Add("nList", GetType(System.String))
        newTable.Columns.Add("nPara", GetType(System.String))
        newTable.Columns.Add("nPos", GetType(System.String))
        newTable.Columns.Add("Part", GetType(System.String))
        newTable.Columns.Add("cnt", GetType(System.String))
        newTable.Columns.Add("val1cnt", GetType(System.String))
        newTable.Columns.Add("CntColunm", GetType(System.String))
        newTable.Columns.Add("ParentPartSymbol", GetType(System.String))
        newTable.Columns.Add("refinetext", GetType(System.String))
        newTable.Columns.Add("IndexOfVal", GetType(System.String))
        newTable.Columns.Add("TotalCnt", GetType(Integer))
        newTable.Columns.Add("Color", GetType(Color))
        newTable.Columns.Add("state", GetType(String))
    End Sub
    ''' <summary>
    ''' Clears rows but keeps columns, then reloads in a fixed order: DataSet supplies val1,
    ''' DataSet2 derives from val1, and DataSet3 takes all four tables. Only after that does
    ''' FindText(True) jump to the focused row.
    ''' </summary>
    Public Sub EzLawTerm()

        table.Clear()
        table2.Clear()
        table3.Clear()
        newTable.Clear()
        DataSet(table, table2)
        DataSet2(table)
        DataSet3(table, table2, table3, newTable)

        FindText(True)

    End Sub


    ''' <summary>
    ''' Dr defaults to GridView3's focused row. A row marked done only moves the caret, while any
    ''' other row also searches for its val2 text.
    ''' </summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)

        ' False means the review has reached the end. Answering No closes the form and returns;
        ' Yes reloads everything through EzLawTerm, which calls FindText(True) again, and then
        ' this call returns without going on with the rows below.
        Select Case chk
            Case True
            Case False
                Dim quest = MessageHelper.openMessageYesNo("알법검토가 끝났습니다 다시한번 검토하시겠습니까?", MessageHelper.DialogType.Question)
                If quest = Windows.Forms.DialogResult.No Then
                    Me.Close()
                    Return
                Else
                    EzLawTerm()
                    If Not (TxtSearchWord.Text.Trim = "") Then
                        SearchWord()
                    End If
                    Return
                End If
        End Select


        ' cnt wraps to 0 when it reaches the row count. For example, with 5 rows and cnt at 5, it
        ' restarts at 0.
        If Not (table3.Rows.Count = 0) Then
            If table3.Rows.Count = cnt Then
                cnt = 0
            End If
            If Dr Is Nothing Then Dr = GridView3.GetFocusedDataRow
            ' With no focused row, the form drops TopMost, shows the message and unbinds
            ' GridControl4, the same as when table3 is empty.
            If Dr Is Nothing Then
                Me.TopMost = False
                MessageHelper.openMessageBox("검토할 내용이 없습니다.")
                GridControl4.DataSource = Nothing

            Else
                Me.TopMost = True
                ' Index 15 is the state column in newTable's layout.
                If Dr(15) = "변경완료" Then

                    frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revise).UtilHwp.SetPos(Dr("nList"), Dr("nPara"), Dr("nPos"))
                    frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revise).UtilHwp.MoveCurrentCaret()
                Else


                    ' Both branches set the position from nList, nPara and nPos and then move the
                    ' caret there.
                    frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revise).UtilHwp.SetPos(Dr("nList"), Dr("nPara"), Dr("nPos"))
                    frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revise).UtilHwp.MoveCurrentCaret()
                    With frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revise).UtilHwp
                        .findText(Dr("val2"), 2, 1, "")
                    End With


                End If
            End If

        Else

            Me.TopMost = False
            MessageHelper.openMessageBox("검토할 내용이 없습니다.")
            GridControl4.DataSource = Nothing

        End If

    End Sub


    ''' <summary>
    ''' Rebinds the refinetext editor of GridView2 to a freshly cleared combo box, then fills it
    ''' from table2's val1, split on "/".
    ''' </summary>
    Private Sub setComboBox()
        RepositoryItemComboBox1.Items.Clear()
        GridView2.Columns("refinetext").ColumnEdit = RepositoryItemComboBox1
        If GridView2.GetFocusedDataRow Is Nothing Then
            ' With no focused row, the alternatives of every term are added in table order.
            ' Duplicate alternatives across terms appear more than once.
            For Each dr As DataRow In table2.Rows
                ' The key is placed in quotes inside the filter. Keys come from DataSet's counter
                ' and are plain digits, so the quoting holds.
                Dim selectDr() As DataRow = table2.Select(String.Format("key = '{0}'", dr("key")))
                Dim Arr() As String = selectDr(0)(1).ToString.Split(New Char() {"/"c})
                For i As Integer = 0 To Arr.Length - 1
                    RepositoryItemComboBox1.Items.Add(Arr(i))
                Next
            Next
        Else
            Dim dr As DataRow = GridView2.GetFocusedDataRow
            If dr Is Nothing Then Exit Sub
            Dim selectDr() As DataRow = table2.Select(String.Format("key = '{0}'", dr("key")))
            ' selectDr(0) throws when no table2 row has the focused key. Splitting " B/C" gives "
            ' B" and "C", keeping the leading space.
            Dim Arr() As String = selectDr(0)(1).ToString.Split(New Char() {"/"c})
            For i As Integer = 0 To Arr.Length - 1
                RepositoryItemComboBox1.Items.Add(Arr(i))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads the term list from the program's wordAnalysis setting. Each term line becomes one row
    ''' in table and one row in table2, and the two rows share the same key.
    ''' </summary>
    Private Sub DataSet(ByRef table As DataTable, ByRef table2 As DataTable)
        ' 설정에서 파일 불러오기
        Dim wordAnalysisText As String = LawEditorProgramInfo.wordAnalysis

        ' Thread abort and thread interrupt exceptions are caught with no message.
        Try

            ' Listing all three line endings with RemoveEmptyEntries splits CR, LF and CRLF text
            ' alike and drops blank lines.
            Dim arr() As String = wordAnalysisText.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Keys start at 1 and count only term lines, so table and table2 stay parallel for
            ' setComboBox's key lookup.
            Dim i2 As Integer = 1

            For cnt As Integer = 0 To arr.Length - 1
                ' Only lines with ■ are term lines. Example: "■ A ▶ B/C" gives key 1 and val1 "A"
                ' in table, and key 1 and val1 " B/C" in table2. Only the first part is trimmed. A
                ' term line without ▶ throws on TempArr(1) and ends the load with a message.
                If arr(cnt).Contains("■") Then
                    Dim TempArr() As String = arr(cnt).Split(New Char() {"▶"c})
                    Dim Dr As DataRow = table.NewRow
                    ' The Integer is stored as its string form, because key is a String column.
                    Dr(0) = i2
                    Dr(1) = TempArr(0).Replace("■", "").Trim
                    table.Rows.Add(Dr)

                    Dim Dr2 As DataRow = table2.NewRow
                    Dr2(0) = i2
                    Dr2(1) = TempArr(1)

                    table2.Rows.Add(Dr2)
                    i2 = i2 + 1

                End If
            Next

        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex3 As NullReferenceException
            ' A missing setting leaves wordAnalysisText as Nothing, so Split throws and this message is shown.
            ' Any other exception shows its message, and rows added before it stay.
            MessageHelper.openMessageBox("알법검토를 실행하기 위한 Text파일이 없습니다. Conf 폴더의 '알법검토.txt'파일이 있는지 확인바랍니다")
        Catch ex4 As Exception
            MessageHelper.openMessageBox(ex4.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Fills val2 and ChangeWordCnt of each table row from ConvertRegex, applied to its trimmed
    ''' val1.
    ''' </summary>
    Private Sub DataSet2(ByRef table As DataTable)
        For i As Integer = 0 To table.Rows.Count - 1
            ' The result must have at least two elements, because element 0 goes to val2 and
            ' element 1 goes to ChangeWordCnt.
            Dim haveArr() As String = ConvertRegex(table.Rows(i)(1).ToString.Trim, True)
            table.Rows(i)(2) = haveArr(0)
            table.Rows(i)(3) = haveArr(1)
        Next
    End Sub


End Class
