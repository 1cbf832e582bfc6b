Imports LawEditor.FrameWork.Com

''' <summary>
''' The screen settings: which menu button groups are shown, and the editor's work tabs (each a list of
''' panes: the kind of work and its caption). TabDataSave writes the changes into the settings and
''' tells which of the two changed.
''' </summary>
Public Class uLawConfigTab
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>The button groups changed in the last TabDataSave.</summary>
    Public bgrbModify As Boolean
    ''' <summary>The work tabs changed in the last TabDataSave.</summary>
    Public btnModify As Boolean

    Private ReadOnly lstGroups As New CheckedListBox()
    Private ReadOnly grdTabs As New DataGridView()
    Private ReadOnly tabTable As New DataTable()

    Public Sub New()
        lstGroups.Dock = DockStyle.Fill
        lstGroups.CheckOnClick = True
        AddHandler lstGroups.ItemCheck, Sub(sender, e) If CType(lstGroups.Items(e.Index), GroupItem).Required Then e.NewValue = CheckState.Checked
        tabTable.Columns.Add("탭", GetType(Integer))
        tabTable.Columns.Add("작업", GetType(String))
        tabTable.Columns.Add("제목", GetType(String))
        grdTabs.Dock = DockStyle.Fill
        grdTabs.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdTabs.AutoGenerateColumns = False
        Dim workColumn As New DataGridViewComboBoxColumn()
        For Each column As DataGridViewColumn In New DataGridViewColumn() {New DataGridViewTextBoxColumn(), workColumn, New DataGridViewTextBoxColumn()}
            column.DataPropertyName = tabTable.Columns(grdTabs.Columns.Count).ColumnName
            column.HeaderText = column.DataPropertyName
            grdTabs.Columns.Add(column)
        Next

        Dim boxGroups As New GroupBox()
        boxGroups.Text = "메뉴 버튼 그룹"
        boxGroups.Dock = DockStyle.Top
        boxGroups.Height = 160
        boxGroups.Controls.Add(lstGroups)
        Dim boxTabs As New GroupBox()
        boxTabs.Text = "편집 탭 (탭 번호, 작업 종류, 제목)"
        boxTabs.Dock = DockStyle.Fill
        boxTabs.Controls.Add(grdTabs)
        Me.Controls.Add(boxTabs)
        Me.Controls.Add(boxGroups)
        Me.Height = 420
    End Sub

    ''' <summary>
    ''' A button group of the main menu: its caption shown, the names of the menu's groups of that caption kept in
    ''' the settings.
    ''' </summary>
    Private Class GroupItem
        Public ReadOnly Names As New List(Of String)
        Public ReadOnly Caption As String
        Public Sub New(ByVal group As MenuGroupControl)
            Names.Add(group.Name)
            Caption = group.Text.Trim
        End Sub
        ''' <summary>A group whose caption marks it "(필수)" stays shown.</summary>
        Public ReadOnly Property Required As Boolean
            Get
                Return Caption.Contains("(필수)")
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Caption
        End Function
    End Class

    ''' <summary>frmConfig saves for the PG work: it writes the PG list alone, not the 작성 work's except list.</summary>
    Private Function PG() As Boolean
        Return CType(ParentForm, frmConfig).LawMainDataType = LawMainDataWorkType.현장설명
    End Function

    ''' <summary>The settings list of the shown groups for the work type frmConfig saves them for.</summary>
    Private Function ShownGroups() As List(Of String)
        If PG() Then Return LawEditorProgramInfo.LawConfigBtnGrpPG
        Return LawEditorProgramInfo.LawConfigBtnGrp
    End Function

    ''' <summary>The settings list of the work tabs for the work type frmConfig saves them for.</summary>
    Private Function WorkTabs() As List(Of Dictionary(Of LawWorkDetType, String))
        If PG() Then Return LawEditorProgramInfo.LawConfigWorkTabPG
        Return LawEditorProgramInfo.LawConfigWorkTab
    End Function

    ''' <summary>
    ''' The main menu's groups of the work type, ticked as uMainMenu.SetBtnGrpConfig reads the settings:
    ''' an empty list shows every group, and only a group in the except list is hidden; the PG work's groups,
    ''' saved without an except list, are ticked by their list.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim shown As List(Of String) = ShownGroups()
        For Each group As MenuGroupControl In DirectCast(ParentForm.Owner, frmMain).UMainMenu.GetMenuGroupList(CType(ParentForm, frmConfig).LawMainDataType)
            Dim item As GroupItem = lstGroups.Items.OfType(Of GroupItem)().FirstOrDefault(Function(i) i.Caption = group.Text.Trim)
            If item IsNot Nothing Then item.Names.Add(group.Name) : Continue For
            item = New GroupItem(group)
            lstGroups.Items.Add(item, item.Required OrElse shown.Contains(group.Name) OrElse If(PG(), shown.Count = 0, Not LawEditorProgramInfo.LawConfigBtnGrpExcept.Contains(group.Name)))
        Next
        LoadSettings()
    End Sub

    ''' <summary>Lists the work type's tabs; the kind of work is picked from the kinds its tabs already show.</summary>
    Private Sub LoadSettings()
        Dim workColumn As DataGridViewComboBoxColumn = CType(grdTabs.Columns(1), DataGridViewComboBoxColumn)
        tabTable.Rows.Clear()
        For i As Integer = 0 To WorkTabs().Count - 1
            For Each pane As KeyValuePair(Of LawWorkDetType, String) In WorkTabs()(i)
                If Not workColumn.Items.Contains(pane.Key.ToString()) Then workColumn.Items.Add(pane.Key.ToString())
                tabTable.Rows.Add(i, pane.Key.ToString(), pane.Value)
            Next
        Next
        tabTable.AcceptChanges()
        ' Bound once the rows are in, so that the grid shows each of them.
        grdTabs.DataSource = tabTable
    End Sub

    Public Sub TabDataSave()
        grdTabs.EndEdit()
        Dim shown As New List(Of String)
        Dim hidden As New List(Of String)
        For i As Integer = 0 To lstGroups.Items.Count - 1
            For Each name As String In CType(lstGroups.Items(i), GroupItem).Names
                If lstGroups.GetItemChecked(i) Then shown.Add(name) Else hidden.Add(name)
            Next
        Next
        bgrbModify = Not shown.SequenceEqual(ShownGroups()) OrElse Not (PG() OrElse hidden.SequenceEqual(LawEditorProgramInfo.LawConfigBtnGrpExcept))
        If bgrbModify Then
            ShownGroups().Clear()
            ShownGroups().AddRange(shown)
            If Not PG() Then
                LawEditorProgramInfo.LawConfigBtnGrpExcept.Clear()
                LawEditorProgramInfo.LawConfigBtnGrpExcept.AddRange(hidden)
            End If
        End If

        btnModify = tabTable.GetChanges() IsNot Nothing
        If btnModify Then
            Dim tabs As New SortedDictionary(Of Integer, Dictionary(Of LawWorkDetType, String))
            For Each row As DataRow In tabTable.Rows
                If row.RowState = DataRowState.Deleted OrElse row.IsNull("탭") Then Continue For
                Dim workType As LawWorkDetType
                If Not [Enum].TryParse(CStr(row("작업")), workType) Then
                    MessageHelper.openMessageBox(String.Format("작업 종류 [{0}]를 알 수 없습니다.", row("작업")))
                    btnModify = False
                    Return
                End If
                If Not tabs.ContainsKey(CInt(row("탭"))) Then tabs(CInt(row("탭"))) = New Dictionary(Of LawWorkDetType, String)
                tabs(CInt(row("탭")))(workType) = If(row.IsNull("제목"), "", CStr(row("제목")))
            Next
            WorkTabs().Clear()
            WorkTabs().AddRange(tabs.Values)
            tabTable.AcceptChanges()
        End If
    End Sub

End Class
