' Runs a number check over the workspace's law data and shows the errors it finds in a grid. When
' the check button is clicked, the handler counts how many analysis steps the ticked checkboxes
' call for, and how many attachment and appendix lists actually have data. It then clears the
' three error lists and runs checkNumber, either directly or through a ThreadHelper. Afterwards it
' totals the three lists into the result label, refreshes the grid through updateAllErrorList and
' reports the count. The focus handler allows the article-context check only in article (Jo) view.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen


Partial Public Class uSubJoCheckNumber
    Inherits System.Windows.Forms.UserControl

    Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        textCorrUtil = New TextCorrectUtil()
    End Sub

    ''' <summary>
    ''' Typed as Object and starting at 3, but each check click overwrites it with 6 before
    ''' subtracting the unselected steps.
    ''' </summary>
    Dim revCoreData As RevCoreData = New RevCoreData()
    ''' <summary>
    ''' 전체 진행 단계
    ''' </summary>
    ''' <remarks>실행 대상이 아닌 분석기가 있으면 실행 대상이 아닌 만큼 -1 해주세요</remarks>
    Dim procTotalStep As Object = 3


    ''' <summary>
    ''' 항 호수 오류 리스트
    ''' </summary>
    Dim errorList_IndexOrder As List(Of ErrorCollectData) = New List(Of ErrorCollectData)


    ''' <summary>
    ''' 공백 분석기 결과 리스트
    ''' </summary>
    Dim errorList_blank As List(Of ErrorCollectData) = New List(Of ErrorCollectData)

    ''' <summary>
    ''' 조 문맥 분석기 결과 리스트
    ''' </summary>
    Dim errorList_joContext As List(Of ErrorCollectData) = New List(Of ErrorCollectData)


    ''' <summary>
    ''' Leaving Jo view both unchecks and disables the context checkbox, so a later check click
    ''' subtracts that step instead of running it in the wrong view.
    ''' </summary>
    Private Sub uSubCheckContents_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.JoView Then
            cb_checkJoContext.Enabled = True
        Else
            cb_checkJoContext.Checked = False
            cb_checkJoContext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' 로드이벤트
    ''' </summary>
    Public Sub provisionEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A freshly created table has no rows, so SetGridColumn always adds the columns and binds
        ' the table to the grid here.
        Dim dt_ErrorList As DataTable = New DataTable
        SetGridColumn(dt_ErrorList)
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    ''' <summary>
    ''' 상세 오류리스트의 초기화
    ''' </summary>
    ''' <param name="dt_ErrorList">Grid에 부여 될 DataTable</param>
    Private Sub SetGridColumn(ByVal dt_ErrorList As DataTable)
        ' A table that already holds rows is left as it is and is not bound to the grid.
        If dt_ErrorList.Rows.Count > 0 Then
        Else
            dt_ErrorList.Columns.Add("col_order", GetType(Integer))
            dt_ErrorList.Columns.Add("col_errorType", GetType(String))
            dt_ErrorList.Columns.Add("col_indexDesc", GetType(String))
            dt_ErrorList.Columns.Add("col_errorDesc", GetType(String))
            dt_ErrorList.Columns.Add("col_index", GetType(String))
            dt_ErrorList.Columns.Add("col_list", GetType(Integer))
            dt_ErrorList.Columns.Add("col_para", GetType(Integer))
            dt_ErrorList.Columns.Add("col_pos", GetType(Integer))
            dt_ErrorList.Columns.Add("col_length", GetType(Integer))
            dt_ErrorList.Columns.Add("col_viewType", GetType(Integer))

            grd_checkErrorList.DataSource = dt_ErrorList
        End If
    End Sub

 
    ''' <summary>
    ''' 검토 실행 함수
    ''' </summary>
    Private Sub btn_check_Click(sender As Object, e As EventArgs) Handles btn_check.Click

        ' Example: starting from 6, body and AD unchecked give 4; attachments ticked with an empty
        ' appendix list give 3; blank ticked and context unticked give 2.
        procTotalStep = 6
        workspaceDataList = CType(Me.ParentForm, frmMain).workspaceDataList

        If cb_checkBody.Checked = False Then
            procTotalStep = procTotalStep - 1
        End If
        If cb_checkAD.Checked = False Then
            procTotalStep = procTotalStep - 1
        End If
        ' With the attachment box ticked, each of the AttView and ApView lists counts as its own
        ' step, and each is dropped only when that list has no law data.
        If cb_checkATT.Checked = True Then
            If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AttView, Nothing).GetLawDataList.Count = 0 Then
                procTotalStep = procTotalStep - 1
            End If
            If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.ApView, Nothing).GetLawDataList.Count = 0 Then
                procTotalStep = procTotalStep - 1
            End If
        Else
            ' An unticked attachment box removes both the attachment step and the appendix step at
            ' once.
            procTotalStep = procTotalStep - 2
        End If

        If cb_checkBlank.Checked = False Then
            procTotalStep = procTotalStep - 1
        End If

        If cb_checkJoContext.Checked = False Then
            procTotalStep = procTotalStep - 1
        End If

        Try

            'INIT
            errorList_IndexOrder = New List(Of ErrorCollectData)
            errorList_blank = New List(Of ErrorCollectData)
            errorList_joContext = New List(Of ErrorCollectData)


            ' A total of zero means no step is left to run; the Finally block still calls
            ' LoadingClose after Exit Sub.
            If procTotalStep = 0 Then
                Call MessageHelper.openMessageBox("검토할 항목을 선택해 주세요")
                Exit Sub
            End If

            If LawEditorProgramInfo.isPossibletoUseThread = False Then 'Thread가 불가능한 상황에서의 처리
                checkNumber()
            Else
                Dim threadHelper As ThreadHelper = New ThreadHelper(Me.ParentForm, AddressOf checkNumber)
                ' The totals below read the lists as soon as AnalyzerWorkStart returns, so they
                ' depend on IsThreadWait making that call wait for checkNumber to finish.
                threadHelper.IsThreadWait = True
                threadHelper.AnalyzerWorkStart()
            End If

            ' The reported count is the sum of all three lists, whichever steps actually ran.
            Dim tmpTotalErrorListCnt As Integer = errorList_IndexOrder.Count + errorList_blank.Count + errorList_joContext.Count
            lbl_resultListDesc.Text = String.Format("번호 검사 결과 ({0})", tmpTotalErrorListCnt)
            Call updateAllErrorList()
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()

            If tmpTotalErrorListCnt > 0 Then
                Call LawEditor.FrameWork.Com.MessageHelper.openMessageBox("{0}개의 오류가 검출되었습니다.", CObj(tmpTotalErrorListCnt))
            End If

        Catch tae As Threading.ThreadAbortException

        Catch tie As Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on every exit path, including the early exit and any caught exception, so the
            ' loading indicator is closed even when the close above is skipped.
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
        End Try

    End Sub
End Class
