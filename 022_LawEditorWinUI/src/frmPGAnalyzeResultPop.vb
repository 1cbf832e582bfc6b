' Hosts three user controls over one shared workspace data list, each docked to fill its own
' panel. The constructor only stores the data list, owner form and isNew flag; the Load handler
' builds the controls from them, and updateAncDate later forwards a refresh to two of them.
Imports LawEditor.Util
Imports LawEditor.Biz.Structure

Public Class frmPGAnalyzeResultPop

    Dim workspaceDataList As View.LawViewMainList

    Public uSubAncInfo As uSubAncInfo
    Public uSubAncList As uSubAncList
    Public uSubValidDate As uSubValidDate

    Public frmmain As frmMain
    Public isNew As Boolean = False
    Sub New(ByVal frmmain As frmMain, ByVal workspaceDataList As View.LawViewMainList, ByVal isNew As Boolean)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.workspaceDataList = workspaceDataList
        Me.frmmain = frmmain
        Me.isNew = isNew

        '폰트 변경
        Call LawFormInit(Me.Controls)
    End Sub

    Private Sub frmPGAnalyzeResultPop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' AutoSize stays off while the controls are added, then is restored so the form sizes once
        ' to its final content.
        Me.AutoSize = False

        SuspendLayout()

        '기본정보
        uSubAncInfo = New uSubAncInfo(Me, workspaceDataList, True)

        uSubAncInfo.Dock = DockStyle.Fill
        pnl_pgInfo.Controls.Add(uSubAncInfo)

        '법령목록
        uSubAncList = New uSubAncList(Me, workspaceDataList)

        uSubAncList.Dock = DockStyle.Fill
        pnl_ancList.Controls.Add(uSubAncList)

        '유효기간
        uSubValidDate = New uSubValidDate(Me, workspaceDataList)

        uSubValidDate.Dock = DockStyle.Fill
        pnl_validDate.Controls.Add(uSubValidDate)

        ' An existing item opens on the second tab page (index 1) instead of the first.
        If Not isNew Then
            tab_pgAnalyzeResult.SelectedTabPageIndex = 1
        End If

        ResumeLayout()

        Me.AutoSize = True
    End Sub

    Public Sub updateAncDate()

        ' The controls exist only after Load has run, so each is checked first; uSubAncInfo gets
        ' no refresh here.
        If Not uSubValidDate Is Nothing Then
            uSubValidDate.updateAncDate()
        End If

        If Not uSubAncList Is Nothing Then
            uSubAncList.updateAncDate()
        End If
    End Sub

End Class
