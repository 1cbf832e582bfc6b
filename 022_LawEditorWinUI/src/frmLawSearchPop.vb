' The user picks a kind of law and a name, and SearchLaw sends them to the main server's request
' for that kind, copying the result rows into a local table bound to the grid. Picking a row, by
' button or double-click, calls selectLaw on the opener window by name with the opener's name, the
' kind chosen in the list, the sub-kind passed in and the row, then closes. A name passed at
' construction is searched as soon as the window is first shown.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' Finds a law by its name (current laws, administrative rules or local ordinances) and hands the one
''' picked to the search panel that asked, through its window's selectLaw.
''' </summary>
Public Class frmLawSearchPop
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly workspaceDataList As LawViewMainList
    Private ReadOnly mainForm As Form
    Private ReadOnly openerForm As Form
    Private ReadOnly openerName As String
    Private ReadOnly lawTypeIdx As Integer
    Private ReadOnly lawSubTypeIdx As Integer

    Private ReadOnly cmbLawType As New ComboBox()
    Private ReadOnly txtLawName As New TextBox()
    Private ReadOnly grdLawList As New DataGridView()
    Private ReadOnly lawTable As New DataTable()

    ''' <param name="openerForm">The window of the panel: its selectLaw(openerName, ...) gets the law picked.</param>
    ''' <param name="lawTypeIdx">0 current laws, 1 administrative rules, 2 local ordinances.</param>
    Public Sub New(ByVal workspaceDataList As LawViewMainList, ByVal mainForm As Form, ByVal openerForm As Form, ByVal openerName As String,
                   ByVal lawTypeIdx As Integer, ByVal lawSubTypeIdx As Integer, ByVal lawName As String)
        Me.workspaceDataList = workspaceDataList
        Me.mainForm = mainForm
        Me.openerForm = openerForm
        Me.openerName = openerName
        ' Negative kinds become 0 here, and the list selection caps them at 2, so -1 shows current
        ' laws and 5 shows local ordinances.
        Me.lawTypeIdx = Math.Max(lawTypeIdx, 0)
        Me.lawSubTypeIdx = lawSubTypeIdx

        SetUpWindow(Me, "frmLawSearchPop", "법령 선택", 640, 480)

        ' The grid shows the columns the user reads, under their captions; the law's ids stay in the row for selectLaw.
        Dim captions As New Dictionary(Of String, String) From {{"lawTitle", "법령명"}, {"lsClsNm", "종류"}, {"ANC_INFO", "공포정보"}, {"EF_YD_ORI", "시행일자"}}
        ' Without automatic columns only the four captioned columns appear; lsId, lsiSeq,
        ' promulgationDate and ALLREV_YD stay in the bound row and reach selectLaw through the
        ' DataRowView.
        grdLawList.AutoGenerateColumns = False
        For Each column As String In New String() {"lawTitle", "lsClsNm", "ANC_INFO", "lsId", "lsiSeq", "promulgationDate", "ALLREV_YD", "EF_YD_ORI"}
            lawTable.Columns.Add(column, GetType(String))
            If captions.ContainsKey(column) Then
                Dim gridColumn As New DataGridViewTextBoxColumn()
                gridColumn.DataPropertyName = column
                gridColumn.HeaderText = captions(column)
                grdLawList.Columns.Add(gridColumn)
            End If
        Next
        ' Column 0 is lawTitle, the first captioned column added, widened against the other three.
        grdLawList.Columns(0).FillWeight = 250
        cmbLawType.DropDownStyle = ComboBoxStyle.DropDownList
        cmbLawType.Items.AddRange(New Object() {"현행법령", "행정규칙", "자치법규"})
        cmbLawType.SelectedIndex = Math.Min(Me.lawTypeIdx, 2)
        txtLawName.Text = lawName
        grdLawList.ReadOnly = True
        grdLawList.AllowUserToAddRows = False
        grdLawList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdLawList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdLawList.DataSource = lawTable

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "종류", cmbLawType)
        AddRow(table, "법령명", txtLawName)
        table.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        AddRow(table, Nothing, grdLawList)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "선택", "검색")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, Sub(s, e) SelectLaw()
        AddHandler buttons(2).Click, Sub(s, e) SearchLaw()
        AddHandler grdLawList.CellDoubleClick, Sub(s, e) SelectLaw()
        AddHandler txtLawName.KeyDown, Sub(s, e)
                                           If e.KeyCode = Keys.Enter Then SearchLaw()
                                       End Sub
        ' Searching on Shown rather than in the constructor lets the window appear before the
        ' request runs.
        AddHandler Me.Shown, Sub(s, e)
                                 If txtLawName.Text.Trim <> "" Then SearchLaw()
                             End Sub
    End Sub

    Private Sub SearchLaw()
        ' List index 0 (or none) uses the current-law request, 1 administrative rules, 2 local
        ' ordinances.
        Dim requestType As HttpWebHelper.HttpWebHelperType = HttpWebHelper.HttpWebHelperType.CurrentLaw
        If cmbLawType.SelectedIndex = 1 Then requestType = HttpWebHelper.HttpWebHelperType.Admrul
        If cmbLawType.SelectedIndex = 2 Then requestType = HttpWebHelper.HttpWebHelperType.Ordin
        Try
            Dim request As New HttpWebHelper(requestType, HttpWebHelper.HttpWebServerType.Main)
            request.WebParameter.Add("LAW_NAME", txtLawName.Text.Trim)
            request.WebParameter.Add("LAW_TYPE2", "")
            request.WebParameter.Add("ORG_CD", "")
            Dim result As DataTable = request.HttpWebRequest()
            ' Clearing comes after the request, so a request that throws keeps the previous hits,
            ' while a Nothing result leaves the grid empty.
            lawTable.Rows.Clear()
            If result Is Nothing Then Return
            For Each row As DataRow In result.Rows
                ' The values follow lawTable's column order, so LS_NM fills lawTitle, ANC_YD
                ' promulgationDate and EF_YD EF_YD_ORI.
                lawTable.Rows.Add(Field(row, "LS_NM"), Field(row, "LS_CLS_NM"), Field(row, "ANC_INFO"), Field(row, "LS_ID"), Field(row, "LSI_SEQ"),
                                  Field(row, "ANC_YD"), Field(row, "ALLREV_YD"), Field(row, "EF_YD"))
            Next
        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try
    End Sub

    Private Shared Function Field(ByVal row As DataRow, ByVal name As String) As String
        ' A response lacking a column, or holding DBNull, gives "" so that the row is still added.
        If Not row.Table.Columns.Contains(name) OrElse row.IsNull(name) Then Return ""
        Return CStr(row(name))
    End Function

    Private Sub SelectLaw()
        If grdLawList.CurrentRow Is Nothing Then Return
        Dim picked As DataRowView = CType(grdLawList.CurrentRow.DataBoundItem, DataRowView)
        ' Late-bound: the opener must have a public selectLaw taking these four arguments, or the
        ' call fails at run time, outside any Try. The kind passed is the list's current index,
        ' not the constructor's lawTypeIdx.
        CallByName(openerForm, "selectLaw", CallType.Method, openerName, cmbLawType.SelectedIndex, lawSubTypeIdx, picked)
        Me.Close()
    End Sub

End Class
