#Region "App Using"

#End Region

Partial Public Class uSubJoCheckCreateIndex
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' LawFormInit runs after InitializeComponent so that Me.Controls already holds the designer
    ''' controls.
    ''' </summary>
    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        
        '-- Initialize폼 설정 --
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub        

#Region "Form Property"

#End Region

    Private Sub frmJoMunSearch_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        '-- 그리드 객체 초기화(GridControl,GridView,Column만 생성)
        initGridColumnSet()

        '-- 편장조 text 초기화
        If CType(Me.ParentForm, frmMain) IsNot Nothing AndAlso CType(Me.ParentForm, frmMain).IsCompleteLoading AndAlso CType(Me.ParentForm, frmMain).workspaceEditorTab IsNot Nothing AndAlso CType(Me.ParentForm, frmMain).workspaceDataList.LawMainDataType = FrameWork.Com.LawMainDataWorkType.Write Then
            ' Editor data is saved before the selectors are filled, and only when the parent is
            ' frmMain, loading has finished, an editor tab exists and the work type is Write. In
            ' any other case the selectors and grid columns are left unfilled.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()

            '문단생성 영역, 조문생성 영역 비활성
            cb_step3rd.Enabled = False
            ' These stay disabled until a part is chosen in cb_step2nd.
            cb_step4th.Enabled = False

            '문단생성 영역 데이터 생성
            initStepList()
        End If

        ' These lists are replaced with empty ones on every Load, whether or not editing is
        ' active.
        gv_sampleContentsList = New List(Of String)
        gv_fileNameList = New List(Of String)

    End Sub

#Region " initialize Regieon - 객체 초기화 Initial Object "

    ''' <summary>
    ''' 편장조 관리 그리드 생성
    ''' </summary>
    ''' <remarks>생성자가 여러번 타고 들어감(사이드페인 생성될 때마다 생성자가 타고 들어온다)
    ''' 데이터 바인딩 하는 부분은 주석처리하고  코드상에서 초기화하는 걸로 수정
    ''' </remarks>
    Private Sub initGridColumnSet()
        '-- Workspace 그리드 컬럼 설정 --
        Dim dt As New System.Data.DataTable
        ' Every column keeps the default DataColumn type, String, so col_no sorts as text ("10"
        ' before "2").
        Dim col As System.Data.DataColumn
        col = New DataColumn
        col = New DataColumn
        col.ColumnName = "col_no" : col.Caption = "번호"
        dt.Columns.Add(col)


        col = New DataColumn
        col.ColumnName = "col_step1Desc" : col.Caption = "편"
        dt.Columns.Add(col)


        col = New DataColumn
        col.ColumnName = "col_step2Desc" : col.Caption = "장"
        dt.Columns.Add(col)


        col = New DataColumn
        col.ColumnName = "col_step3Desc" : col.Caption = "조"
        dt.Columns.Add(col)


        col = New DataColumn
        col.ColumnName = "col_step4Desc" : col.Caption = "주제"
        dt.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "col_step5Desc" : col.Caption = "세부정보"
        dt.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "col_stepCd" : col.Caption = "Step 코드"
        dt.Columns.Add(col)

        '그리드에 데이터 테이블 적용메소드
        Me.grd_resultJoList.DataSource = dt

    End Sub

    ''' <summary>
    ''' 문단 목차생성 콤보박스 바인드
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub initStepList()

        ' initStepList is public, so any caller must ensure ParentForm is frmMain with
        ' workspaceEditorTab set, or this line fails at run time.
        Me.gv_viewType = CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType

        'Step 2 관계 셋팅
        update2ndStep()

    End Sub

    ''' <summary>
    ''' 목차 생성 관리 콤보박스 Step2 Text변경 및 관계 설정
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub update2ndStep()

        '-- Step2 관계 콤보박스 설정
        setCategories(Me.cb_step2nd, "2", "", "", "")
        Me.cb_step2nd.Enabled = True

        ' The grid is refreshed after the step 2 selector is filled and enabled.
        updateGridList()

    End Sub

#End Region

#Region "Event Region - 편장조관리 이벤트 처리 해주는 부분"

    ''' <summary>
    ''' 2단계 콤보박스 선택 이벤트
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cb_step2nd_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_step2nd.SelectedIndexChanged

        '하위단계 콤보 박스 클리어및 Disabled
        Me.cb_step3rd.Properties.Items.Clear()
        Me.cb_step4th.Properties.Items.Clear()
        Me.cb_step3rd.Enabled = False
        Me.cb_step4th.Enabled = False

        ' Index -1 (nothing selected) and index 0 both take this branch. Unlike the other branch,
        ' the grid is not refreshed here.
        If Me.cb_step2nd.SelectedIndex <= 0 Then

            '하위단계 콤보박스 선택되었을 때 전체 선택 인덱스로 설정
            Me.cb_step3rd.Properties.Items.Clear()
            ' The lower selectors get a single "전체" entry with ID "0" and remain disabled.
            Me.cb_step3rd.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("0", "전체", Nothing))
            Me.cb_step3rd.SelectedIndex = 0

            Me.cb_step4th.Properties.Items.Clear()
            Me.cb_step4th.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("0", "전체", Nothing))
            Me.cb_step4th.SelectedIndex = 0

        Else
            ' SelectedItem is typed Object, so .ID is bound late. Every item in cb_step2nd must
            ' expose ID, or this throws at run time.
            setCategories(Me.cb_step3rd, "3", Me.cb_step2nd.SelectedItem.ID, "", "")
            Me.cb_step3rd.Enabled = True
            updateGridList()
        End If

    End Sub


#End Region


End Class
