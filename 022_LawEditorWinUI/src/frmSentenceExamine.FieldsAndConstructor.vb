' Sets up the form's shared state and startup: the constructor builds the designer controls,
' passes them to LawUtilCom.LawFormInit and keeps the given editor in HwpCtrl, and the Load
' handler fills combo data, greys the replace button and hands the four tables to SetListColumn.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports Newtonsoft.Json
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.HWP
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

#Region "변수"

    ''' <summary>
    ''' These four tables start empty here and are passed to SetListColumn during Load.
    ''' </summary>
    Dim table As New DataTable
    Dim table2 As New DataTable
    Dim table3 As New DataTable
    Dim newTable As New DataTable

    Dim cnt As Integer = 0
    Dim nextCnt As Integer = 0
    Dim NextWordCnt As Integer = 0
    Dim ChangeCnt As Integer = 0
    Dim ChangeChk As Boolean = False
    Dim Paraidx As Integer = 0
    Dim allChangeCnt As Integer = 0
    Dim allChangeChk As Boolean = False
    Dim RowColorChk As Boolean = False


    Dim x As New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
#End Region
#Region "생성자"
    Public Sub New(ByVal MainHwpCtrl As LEHwpEdit)


        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' Must follow InitializeComponent, because Controls is filled only by that designer call.
        LawUtilCom.LawFormInit(Controls)
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        HwpCtrl = MainHwpCtrl

    End Sub
#End Region
#Region "Form_Load"
    Private Sub frmSentenceExamine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComBoDataSet()
        LbtnReplaceWord.BackColor = Color.Gray
        SetListColumn(table, table2, table3, newTable)


    End Sub
#End Region

End Class
