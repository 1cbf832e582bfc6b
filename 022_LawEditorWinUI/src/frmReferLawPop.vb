' Hosts four reference-lookup user controls on the pages of a tab control and builds each one only
' the first time its page is shown, inside that page's panel. The constructor stores the parent
' form and workspace list before calling selectTab, because selectTab passes them to each control
' as it is created. selectLaw sends a chosen data row to the one control named by openerFormName.
' Every tab visit is logged through frmMain.mainBackWorker.
Imports LawEditor.UTIL.Analyzer
Imports LawEditor.FrameWork.COM
Imports LawEditor.FrameWork.Control

Public Class frmReferLawPop

    ''' <summary>
    ''' Passed only to the law search control on tab 1.
    ''' </summary>
    Private workspaceDataList As Biz.Structure.View.LawViewMainList
    ''' <summary>
    ''' Passed to every child control. Tab 2 casts it to frmMain, so opening that tab with any other
    ''' parent type throws an InvalidCastException.
    ''' </summary>
    Dim ParentForm As System.Windows.Forms.Form

    ''' <summary>
    ''' These stay Nothing until their tab is first shown. selectLaw calls them without checking, so
    ''' it relies on the matching tab having been opened first.
    ''' </summary>
    Public uReferLawSearch As uReferLawSearch
    Public uReferCheckOtherLaw As uReferCheckOtherLaw
    Public uReferHeirTreeLaw As uReferTHDCMPLawList
    Public uReferRevIndexHistory As uReferRevIndexHistory

#Region "생성자"
    Public Sub New(ByVal ParentForm As System.Windows.Forms.Form, _
                   ByVal workspaceDataList As Biz.Structure.View.LawViewMainList, _
                   Optional ByVal selectIndex As Integer = 0)

        ' Set before InitializeComponent because selectTab, called below, reads both fields.
        Me.ParentForm = ParentForm
        Me.workspaceDataList = workspaceDataList
        '이 호출은 디자이너에 꼭 필요합니다.
        InitializeComponent()
        ' 초기화 코드를 InitializeComponent() 호출 뒤에 추가하십시오.


        tab_selectSearchType.SelectedTabPageIndex = -1
        ' Setting -1 first makes the index actually change even when selectIndex equals the
        ' default page.
        tab_selectSearchType.SelectedTabPageIndex = selectIndex

        ' Called directly so the starting page gets its control even if no change event fires. If
        ' one does fire, the Nothing checks stop a second control from being built.
        selectTab()

        '폼 템플릿 적용
        LawFormInit(Me.Controls)
    End Sub
#End Region
#Region "폼 로드"
    ''' <summary>
    ''' 폼 로드
    ''' </summary>
    Private Sub frmLawDataSearchPop_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Turns AutoSize off around a layout pass and then back on, so the form measures itself
        ' again after it has loaded.
        Me.AutoSize = False

        Me.SuspendLayout()
        Me.ResumeLayout()

        Me.AutoSize = True
    End Sub
#End Region
#Region "법령선택"
    ''' <summary>
    ''' 법령선택
    ''' </summary>
    ''' <param name="openerFormName"></param>
    ''' <param name="lawType_idx"></param>
    ''' <param name="lawSubType_idx"></param>
    ''' <param name="row"></param>
    ''' <remarks></remarks>
    Public Sub selectLaw(ByVal openerFormName As String, ByVal lawType_idx As Integer, ByVal lawSubType_idx As Integer, ByVal row As DataRowView)
        ' Uses an exact, case-sensitive string match, so an unknown name does nothing. The row
        ' must contain every column read here, and only the first branch also passes
        ' promulgationDate and ALLREV_YD.
        If openerFormName = "uReferCheckOtherLaw" Then
            '인용조문 검색
            uReferCheckOtherLaw.selectLaw(lawType_idx, _
                                          lawSubType_idx, _
                                          row("lawTitle"), _
                                          row("ANC_INFO"), _
                                          row("lsId"), _
                                          row("lsiSeq"), _
                                          row("promulgationDate"), _
                                          row("ALLREV_YD"), _
                                          row("EF_YD_ORI"))
        ElseIf openerFormName = "uReferTHDCMPLawList" Then
            '상하위조문목록
            uReferHeirTreeLaw.selectLaw(lawType_idx, _
                                        lawSubType_idx, _
                                        row("lawTitle"), _
                                        row("ANC_INFO"), _
                                        row("lsId"), _
                                        row("lsiSeq"), _
                                        row("EF_YD_ORI"))
        ElseIf openerFormName = "uReferRevIndexHistory" Then
            '신구조문
            uReferRevIndexHistory.selectLaw(lawType_idx, _
                                            lawSubType_idx, _
                                            row("lawTitle"), _
                                            row("ANC_INFO"), _
                                            row("lsId"), _
                                            row("lsiSeq"), _
                                            row("EF_YD_ORI"))
        End If
    End Sub
#End Region
#Region "탭 선택시"

    Private Sub tab_selectSearchType_SelectedPageChanged(sender As Object, e As System.EventArgs) Handles tab_selectSearchType.SelectedPageChanged
        selectTab()
    End Sub

    Private Sub selectTab()
        ' Only indices 0 to 3 build a control. Any other index just reaches the log call below.
        Select Case tab_selectSearchType.SelectedTabPageIndex

            Case 0
                '인용조문검색
                If uReferCheckOtherLaw Is Nothing Then
                    uReferCheckOtherLaw = New uReferCheckOtherLaw(ParentForm, Me)
                    uReferCheckOtherLaw.Dock = DockStyle.Fill
                    pnl_referCheckOtherLaw.Controls.Add(uReferCheckOtherLaw)
                End If

            Case 1
                '법령조문검색
                If uReferLawSearch Is Nothing Then
                    '법령조문 검색
                    uReferLawSearch = New uReferLawSearch(ParentForm)
                    uReferLawSearch.Dock = DockStyle.Fill
                    uReferLawSearch.workspaceDataList = Me.workspaceDataList
                    pnl_referLawSearch.Controls.Add(uReferLawSearch)
                End If

            Case 2
                '법령상하위 검색
                If Me.uReferHeirTreeLaw Is Nothing Then
                    Me.uReferHeirTreeLaw = New uReferTHDCMPLawList(CType(ParentForm, frmMain), Me)

                    Me.uReferHeirTreeLaw.Dock = DockStyle.Fill
                    pnl_referTHDCMPLaw.Controls.Add(Me.uReferHeirTreeLaw)
                End If
            Case 3
                'revIndexHistory
                If Me.uReferRevIndexHistory Is Nothing Then
                    uReferRevIndexHistory = New uReferRevIndexHistory(ParentForm, Me)

                    uReferRevIndexHistory.Dock = DockStyle.Fill
                    pnl_revIndexHistory.Controls.Add(Me.uReferRevIndexHistory)


                End If
        End Select

        ' Runs on every call, including repeat visits. For example, index 2 is logged as
        ' "frmReferLawPop_2".
        frmMain.mainBackWorker.setLogMenuMoveHistory("frmReferLawPop_" & tab_selectSearchType.SelectedTabPageIndex)
    End Sub

#End Region


End Class
