' A popup form that hosts several search panes on tabs, one user control per tab. Each pane is
' created only the first time its tab is selected; it is prefilled with search text, docked to
' fill its tab's panel, and then reused on later visits. Every pane gets the parent form cast to
' frmMain, so that form must be passed in or the cast throws. The cited-law pane also receives
' this form, and a row chosen elsewhere reaches it through selectLaw. Every call to selectTab
' records a history entry for the selected tab.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Public Class frmDataSearchPop
    Private workspaceDataList As LawViewMainList
    Dim ParentForm As Form

    Dim uTitleSearchNSave As uTitleSearchNSave
    Dim uContentsDetailSearch As uContentsDetailSearch
    Dim uAdSearch As uADDetailSearch
    Dim uReasonDetailSearch As uReasonDetailSearch
    Dim uCommandDetailSearch As uCommandDetailSearch
    Public uReferLawSearch As uReferLawSearch
    Public uReferCheckOtherLaw As uReferCheckOtherLaw

    Dim selected_text As String = ""
    ''' <summary>
    ''' Only the opener name "uReferCheckOtherLaw" is forwarded; any other name does nothing. The
    ''' row must contain every column read here, and a null cell would make CStr throw.
    ''' uReferCheckOtherLaw is Nothing until tab 5 has been opened.
    ''' </summary>
    Public Sub selectLaw(ByVal openerFormName As String, ByVal lawType_idx As Integer, ByVal lawSubType_idx As Integer, ByVal row As DataRowView)
        If openerFormName = "uReferCheckOtherLaw" Then
            uReferCheckOtherLaw.selectLaw(lawType_idx, lawSubType_idx, CStr(row("lawTitle")), CStr(row("ANC_INFO")), CStr(row("lsId")), CStr(row("lsiSeq")), CStr(row("promulgationDate")), CStr(row("ALLREV_YD")), CStr(row("EF_YD_ORI")))
        End If
    End Sub


    ''' <summary>
    ''' The fields are stored before InitializeComponent, because selectTab reads them during
    ''' construction. The defaults open tab 0 with empty prefill text. selected_text is trimmed
    ''' later, so passing Nothing would throw when a tab that uses it is first built.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form, ByVal workspaceDataList As LawViewMainList, Optional ByVal selectIndex As Integer = 0, Optional ByVal selected_text As String = "")
        Me.ParentForm = ParentForm
        Me.workspaceDataList = workspaceDataList
        Me.selected_text = selected_text
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        tab_selectSearchType.SelectedTabPageIndex = selectIndex

        '기능에 따라 selectTab 함수로 선택된 탭을 실행
        selectTab()

        LawUtilCom.LawFormInit(Controls)
    End Sub

    Private Sub frmLawDataSearchPop_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' AutoSize is switched off and back on so the form re-measures around the pane added
        ' during construction.
        Me.AutoSize = False
        Me.SuspendLayout()
        Me.ResumeLayout()
        Me.AutoSize = True
    End Sub

    '탭 선택 변경 시 발생
    Private Sub tab_selectSearchType_SelectedPageChanged(sender As Object, e As EventArgs) Handles tab_selectSearchType.SelectedPageChanged
        selectTab()
    End Sub

    '기능에 따라 선택 탭 실행
    Private Sub selectTab()
        ' Each case creates its pane only once, while the field is still Nothing. Revisiting a tab
        ' only shows the existing control. An index outside 0 to 6 builds nothing but is still
        ' logged.
        Select Case tab_selectSearchType.SelectedTabPageIndex
            Case 0 '법령명 검색 페이지 선택
                If Me.uTitleSearchNSave Is Nothing Then
                    ' Tabs 0 to 4 refresh the parent's central organisation list before building
                    ' their pane. Tabs 5 and 6 do not.
                    CType(ParentForm, frmMain).updateCentralOrgList("", LawTopType.법률Val)

                    Me.uTitleSearchNSave = New uTitleSearchNSave(CType(ParentForm, frmMain))
                    Me.uTitleSearchNSave.Dock = DockStyle.Fill
                    ' The title search is prefilled from the text of the active editor tab, not
                    ' from selected_text. Blank or Nothing text leaves the box with its default
                    ' content.
                    Dim text As String = CType(ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetText(True)
                    If Not text Is Nothing AndAlso text.Trim.Length > 0 Then
                        Me.uTitleSearchNSave.txt_search.Text = text.Trim
                    End If
                    Me.pnl_titleSearchContent.Controls.Add(Me.uTitleSearchNSave)
                End If
            Case 1 '조문내용 검색 페이지 선택
                If Me.uContentsDetailSearch Is Nothing Then

                    CType(ParentForm, frmMain).updateCentralOrgList("", LawTopType.법률Val)

                    Me.uContentsDetailSearch = New uContentsDetailSearch(CType(ParentForm, frmMain))
                    Me.uContentsDetailSearch.Dock = DockStyle.Fill
                    Me.uContentsDetailSearch.txt_searchText_contents.Text = selected_text.Trim
                    Me.pnl_jomunSearch.Controls.Add(Me.uContentsDetailSearch)
                End If
            Case 2 '부칙검색 페이지 선택
                If Me.uAdSearch Is Nothing Then

                    CType(ParentForm, frmMain).updateCentralOrgList("", LawTopType.법률Val)

                    uAdSearch = New uADDetailSearch(CType(ParentForm, frmMain))
                    uAdSearch.txt_searchText_contents.Text = selected_text.Trim
                    uAdSearch.Dock = DockStyle.Fill
                    Me.pnl_ADSearch.Controls.Add(uAdSearch)
                End If

            Case 3 '개정이유 및 개정이유주요내용
                If Me.uReasonDetailSearch Is Nothing Then

                    CType(ParentForm, frmMain).updateCentralOrgList("", LawTopType.법률Val)
                    Me.uReasonDetailSearch = New uReasonDetailSearch(CType(ParentForm, frmMain))
                    Me.uReasonDetailSearch.txt_searchText_contents.Text = selected_text.Trim
                    Me.uReasonDetailSearch.Dock = DockStyle.Fill
                    Me.pnl_ReasonSearch.Controls.Add(Me.uReasonDetailSearch)
                End If
            Case 4 '개정문검색
                If Me.uCommandDetailSearch Is Nothing Then

                    CType(ParentForm, frmMain).updateCentralOrgList("", LawTopType.법률Val)
                    Me.uCommandDetailSearch = New uCommandDetailSearch(CType(ParentForm, frmMain))
                    Me.uCommandDetailSearch.txt_searchText_contents.Text = selected_text.Trim
                    Me.uCommandDetailSearch.Dock = DockStyle.Fill
                    Me.pnl_commandSearch.Controls.Add(Me.uCommandDetailSearch)
                End If
            Case 5 '인용조문
                If Me.uReferCheckOtherLaw Is Nothing Then
                    ' This form is passed in so the pane can call back into it. Its results come
                    ' back into the pane through selectLaw.
                    Me.uReferCheckOtherLaw = New uReferCheckOtherLaw(CType(ParentForm, frmMain), Me)
                    Me.uReferCheckOtherLaw.Dock = DockStyle.Fill
                    Me.pnl_referCheckOtherLaw.Controls.Add(Me.uReferCheckOtherLaw)
                End If
            Case 6 '피인용 조문
                If Me.uReferLawSearch Is Nothing Then
                    Me.uReferLawSearch = New uReferLawSearch(CType(ParentForm, frmMain))
                    Me.uReferLawSearch.Dock = DockStyle.Fill
                    ' Only this pane receives the workspace list given to the constructor.
                    Me.uReferLawSearch.workspaceDataList = workspaceDataList
                    Me.pnl_referLawSearch.Controls.Add(Me.uReferLawSearch)
                End If
        End Select

        ' The log key ends with the tab index. For example, opening tab 3 logs
        ' "frmLawDataSearchPop_3", and an entry is written on every visit, not just the first.
        My.Forms.frmMain.mainBackWorker.setLogMenuMoveHistory("frmLawDataSearchPop_" & CStr(tab_selectSearchType.SelectedTabPageIndex))

    End Sub

End Class
