' Sets up a user control that publishes itself and its count label through shared variables, takes
' the workspace list from the main form, and on load fills a three-entry category combo and
' configures the grid.
Partial Public Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl

    Public Sub New(ByVal frmMain As Form, parentForm As Form)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤로 초기화 코드를 추가하세요.

        requestForm_gv = Me

        '부모 폼 정보
        Me.frmMain = frmMain
        Me.parentForm = parentForm

        lbl_TotalCount_gv = lbl_TotalCount

        ' Reads through frmMain, so a null frmMain throws here.
        workspaceDataList = Me.frmMain.workspaceDataList


        gridCheckMarksSelection = New GridCheckMarksSelection(gv_referList)

        '법령공통 UI
        LawUtilCom.LawFormInit(Me.Controls)

        saveFD.Title = "인용조문 참조검사"
    End Sub

    Private Sub uOtherLawReferListV2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        cb_LawType.Properties.Items.Add(New FrameWork.Com.ComboBoxData("000", "법령", Nothing))
        cb_LawType.Properties.Items.Add(New FrameWork.Com.ComboBoxData("005", "행정규칙", Nothing))
        cb_LawType.Properties.Items.Add(New FrameWork.Com.ComboBoxData("010", "자치법규", Nothing))

        ' Index 0 preselects the "000" entry.
        cb_LawType.SelectedIndex = 0

        SetGridColumn()
    End Sub
End Class
