Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.Util.Analyzer.View
Imports LawEditor.Util.Analyzer
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList

Partial Public Class uReferTHDCMPLawList
    Inherits System.Windows.Forms.UserControl

    ' select로 넘어온 법령 id, 법령 이름, anc_info, lsi_seq, 시행일자
    Dim gv_select_ls_id As String = ""
    ''' <summary>
    ''' An empty id means no law is selected. openLawSelectPop resets it to this state.
    ''' </summary>
    Dim gv_select_ls_nm As String = ""
    Dim gv_select_anc_info As String = ""
    Dim gv_select_lsi_seq As String = ""
    Dim gv_select_ef_yd As String = ""

    ''' <summary>
    ''' This constructor leaves frmMain and parentForm_ unset, so Load cannot run on a panel built
    ''' this way.
    ''' </summary>
    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub


    ''' <summary>
    ''' 생성자
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(ByVal frmMain As Form, ByVal parentForm As Form)
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        requestForm = Me
        Me.frmMain = frmMain '호출한 폼 정보
        ' The popup is later shown against this form rather than frmMain.
        parentForm_ = parentForm '현재 유저컨트롤을 가지고 있는 Form. 
        ' This must follow InitializeComponent so that the controls it walks already exist.
        LawFormInit(Controls)

        ' 저장 타이틀
        Me.saveFD.Title = "상하위조문 검색"

        '입력 박스 초기화 
        cb_LawSubType.Properties.Items.Clear()
        ' The list order matters because SelectedIndex, not the code, goes to the search popup: 0
        ' all, 1 statute, 2 presidential decree, 3 PM or ministry ordinance.
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("", "    [ 전체 ]", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("001", "법률", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("002", "대통령령", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("003", "총리령/부령", Nothing))
        ' Index 0 starts the search on all law types.
        cb_LawSubType.SelectedIndex = 0
        btn_findLaw.BackgroundImage = My.Resources.search

    End Sub

    ''' <summary>
    ''' 폼로드
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uReferTHDCMPLawList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        With Me.frmMain.workspaceDataList

            ' Load reads frmMain here, so the panel must be built with the two-form constructor. A
            ' blank or whitespace-only LSID counts as no current law, and nothing is preselected.
            If Me.frmMain.workspaceDataList IsNot Nothing AndAlso .LawViewMainLawDataList IsNot Nothing AndAlso .LawViewMainLawDataList.LawLSID IsNot Nothing AndAlso Not .LawViewMainLawDataList.LawLSID.Trim.Length <= 0 Then
                ' The workspace law carries no anc_info, so an empty string is passed and
                ' gv_select_anc_info is cleared.
                Me.selectLaw(.LawViewMainLawDataList.LawTopType, .LawViewMainLawDataList.LawType, .LawViewMainLawDataList.LawName, "", .LawViewMainLawDataList.LawLSID, .LawViewMainLawDataList.LawLSISeq, .LawViewMainLawDataList.LawEFDate_ori)
            End If

        End With

    End Sub

#Region "참조법령 함수"

    ''' <summary>
    ''' onClueTextBox 에서 클릭한 법령을 컨트롤에 지정.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub selectLaw(ByVal pLawType As Integer, ByVal pLawSubType As Integer, _
                         ByVal pLawName As String, ByVal anc_info As String, ByVal ls_id As String, ByVal lsi_seq As String, ByVal ef_yd As String)
        '법령명
        txt_lawName.Text = pLawName
        ' The name is kept apart from the text box, so editing the box later does not change the
        ' selected law.
        gv_select_ls_nm = pLawName
        ' ans_info
        gv_select_anc_info = anc_info
        ' ls_id
        gv_select_ls_id = ls_id
        ' lsi_seq
        gv_select_lsi_seq = lsi_seq
        ' ef_yd
        gv_select_ef_yd = ef_yd

        '기본 파일 명
        defaultFileName_gv = String.Format("「{0}」 상하위조문 검색", pLawName)
        '저장 파일 명
        Me.saveFD.FileName = defaultFileName_gv

        ' 엔터 이벤트
        txt_joIndexDesc.Focus()

    End Sub

    ''' <summary>
    ''' 검색 결과 건수 표시
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTotList(ByVal totCountDesc As String)
        ' The caller passes ready-made text, so "12건" shows as " * 검색결과 : 12건".
        lbl_TotalCount.Text = " * 검색결과 : " & totCountDesc
    End Sub

    ''' <summary>
    ''' 참조 법령 선택 팝업 노출
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub openLawSelectPop()

        '선택한 법령정보 삭제
        gv_select_ls_id = ""

        '포커스를 버튼으로
        btn_findRefer.Select()

        'popup 노출.
        Dim lawSearchPop As New frmLawSearchPop(Me.frmMain.workspaceDataList, Me.frmMain, parentForm_, "uReferTHDCMPLawList", _
                    0, cb_LawSubType.SelectedIndex, txt_lawName.Text)
        ' gv_select_ls_id was emptied above, so until a law is chosen again no earlier law id
        ' remains. The owning form is passed so the popup opens over the container of this
        ' control.
        FormShow(lawSearchPop, parentForm_, False, False)

        ' 엔터 이벤트
        txt_joIndexDesc.Focus()

    End Sub

#End Region

End Class
