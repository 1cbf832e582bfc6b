' Searches for articles that cite a law's revised articles. The constructor wires a
' uContentsDetailSearch helper to this control's grid, text boxes, combo boxes and count label.
' The Load handler fills the combo boxes, sets up the grid and builds the target article list from
' workspaceDataList. The search, save and double-click handlers then hand their work to that
' helper. workspaceDataList must be set before Load; if it is Nothing, the exception is caught and
' logged and no list is built.
Imports LawEditor.FrameWork.Com

Imports System.Data

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Partial Public Class uReferLawSearch
    Inherits System.Windows.Forms.UserControl

    ''Row count
    Public rowCnt As Int32 = 1
    '' Table Row Count
    Public tableRowCnt As Int32 = 0
    '' Next Page Count
    Public NextPageCnt As Int32 = 2

    Public Property workspaceDataList As LawViewMainList
    Public lawType As String    '' 법령
    Public lawSubType As String '' 대통령령/신법
    Public revCoreData As New RevCoreData

    Public Property HwpData() As String

    Dim ownerForm As Form
    Dim detail_search As uContentsDetailSearch

    Public Delegate Sub DgSearchPopShow(ByVal sData As String, ByVal fileName As String)
    Public Delegate Sub DGSetTotList(ByVal nCnt As Int32)

    Public Sub New(ByVal ParentForm As Form)

        ' 이 호출은 디자이너에 필요합니다.
        Me.InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        '' 메인폼 핸들링
        Me.ownerForm = ParentForm

        ''' 상세 검색 객체 구성
        detail_search = New uContentsDetailSearch(ParentForm, Me, saveFD, "피인용조문 검색" _
                    , gv_joContentsList, txt_searchText_title, txt_searchText_except, txt_searchText_contents _
                    , txt_searchText_title, cb_incSpecChars, cb_banAllJoContents, cb_searchWholeIndex _
                    , cb_LawType, cb_LawSubType, cb_orgcd, lbl_TotalCount, "19000101")

        ' These four flags are set in the constructor, so they are already in place when the Load
        ' handler calls updateCondition.
        detail_search.is_selectBody_gv = "Y"
        detail_search.is_selectAT_gv = "Y"
        detail_search.is_selectFM_gv = "Y"
        detail_search.is_incPlanJo_gv = "Y"
    End Sub

    Public Sub uContentsDetailSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' 콤보박스 인터페이스 구성

        '''''''''''''''''''''''
        ''' 법령 구분 콤보박스
        '''''''''''''''''''''''
        cb_LawType.Properties.Items.Add(New ComboBoxData("000", "법령"))
        ' Each combo box gets exactly one item, so index 0 is the only possible selection.
        cb_LawType.SelectedIndex = 0

        '''''''''''''''''''''''''
        ''' 법령의 하위 구분 설정
        '''''''''''''''''''''''''
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("000", "전체"))
        cb_LawSubType.SelectedIndex = 0

        ''' 찾기 화면 초기화
        Dim returnDT As New DataTable
        ' An empty DataTable is passed so the grid gets its columns but no rows until a search
        ' runs.
        detail_search.SetGridColumn(grd_joContentsList, returnDT)

        ''' 화면 인터페이스 설정
        Call LawUtilCom.LawFormInit(Me.Controls)

        ' This runs before updateCondition, so both text boxes are filled before the helper reads
        ' the search condition.
        updateRevisionIndexList()

        detail_search.updateCondition()

    End Sub

    Public Sub updateRevisionIndexList()
        Try
            ' 개정문 작성후 다른화면에서 현재 화면을 호출했을 때
            If Not (workspaceDataList.LawViewMainLawDataList Is Nothing OrElse workspaceDataList.LawViewMainLawDataList.LawName Is Nothing) Then
                txt_originalLawName.Text = workspaceDataList.LawViewMainLawDataList.LawName
            End If


            '***** 로딩 시작 *****
            LoadingHelper.NowLoading("시행일", "개정문을 분석하여 개정된 조문목록을 구성하고 있습니다.")

            ' 개정문 분석
            LoadingHelper.ProgressBarPerformStep(30)
            ' The progress bar advances 30 and then 20 steps. The second bar then spans 50 to 50
            ' plus the count, with one step per description; for example, 3 descriptions give a
            ' range of 50 to 53.
            Dim revicedIndexDescList As List(Of String) = RevisionContentsUtil.getRevicedIndexDescList4ReferLaw(workspaceDataList)
            LoadingHelper.ProgressBarPerformStep(20)
            ' When the result is Nothing, the ALL table is not cleared and txt_referIndexList
            ' keeps its previous text.
            If revicedIndexDescList IsNot Nothing Then
                LoadingHelper.ProgressBarInitSecond(50, 50 + revicedIndexDescList.Count)

                ' 전체 조문 데이터 리스트 초기화
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ALL).Clear()

                ' 개정된 조문을 검색목록에 추가
                Dim text As String = ""
                For i = 0 To revicedIndexDescList.Count - 1
                    LoadingHelper.ProgressBarPerformStep()

                    ' A separator is added only once some text exists, so the items "제1조" and
                    ' "제3조" become "제1조, 제3조".
                    If text.Trim.Length > 0 Then
                        text += ", "
                    End If
                    text += revicedIndexDescList(i)

                Next

                txt_referIndexList.Text = text

            End If

        Catch ex As Exception
            ' Any exception is logged here, and the Finally block still closes the loading dialog.
            UtilLog.DateLog(ex)
        Finally
            '***** 로딩 종료 *****
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    Private Sub bt_search_Click(sender As Object, e As EventArgs) Handles bt_search.Click

        ' 조문번호 체크 
        Dim text = txt_referIndexList.Text.Trim

        ' Text with no comma is a single entry. If that entry ends in 법, 영 or 령, or contains a
        ' law-type word, it is taken as a law name rather than an article list, and the search
        ' stops. For example, "민법" is rejected, but "민법 제3조, 제4조" passes.
        Dim isUpperPoolJomun As Boolean = text.IndexOf(",") < 0    ' 최상위 풀조문 여부 체크
        ' 규정 데이터 문자열 확인
        If text.EndsWith("법") OrElse text.EndsWith("영") OrElse text.EndsWith("령") _
            OrElse UtilString.contains(txt_referIndexList.Text _
                                       , New String() {"조례", "헌법", "규칙", "규정", "규범", "공고", "고시", "훈령", "예규", "법규", "강령", "세칙", "학칙"}) Then
            If isUpperPoolJomun Then
                MessageBox.Show("대상조문란에 법령명이 입력되어 있습니다. 검색할 조문을 쉼표(,)로 구분하여 입력해 주세요", "법령안편집기")
                Exit Sub
            End If
        End If


        Dim originalLawName As String = txt_originalLawName.Text.Trim

        ' 원법령 데이터 세팅
        If originalLawName.Trim.Length > 0 AndAlso originalLawName.IndexOf("「") < 0 Then
            ' For example, "민법" becomes "「민법」". A name that already contains 「 is left as it is.
            originalLawName = "「" + originalLawName + "」"
        End If

        txt_searchText_contents.Text = originalLawName

        ' The helper receives the untrimmed text of the article list.
        detail_search.referIndexDesc_gv = txt_referIndexList.Text

        detail_search.requestSearchDetail()

    End Sub

    Private Sub btn_saveHwp_Click(sender As Object, e As System.EventArgs) Handles btn_saveHwp.Click
        detail_search.requestSaveHwpContents(False)
    End Sub

    Private Sub grd_joContentsList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grd_joContentsList.DoubleClick
        ' The focused row handle tells the helper which result to open.
        detail_search.openSearchResultOnText(gv_joContentsList.FocusedRowHandle)
    End Sub

    Private Sub btn_saveExcel_Click(sender As Object, e As System.EventArgs) Handles btn_saveExcel.Click
        Dim filename = ""
        ' With name "민법" and list "제1조, 제3조", the file name is "「민법」_제1조, 제3조". If either part is
        ' empty, only the other is used, and if both are empty the name is an empty string.
        If txt_originalLawName.Text.Trim.Length > 0 Then
            filename += "「" + txt_originalLawName.Text.Trim + "」"
        End If
        If txt_referIndexList.Text.Trim.Length > 0 Then
            If filename.Trim.Length > 0 Then
                filename += "_"
            End If
            filename += txt_referIndexList.Text.Trim
        End If

        detail_search.requestSaveExcel(filename)
    End Sub

    Private Sub txt_search_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_originalLawName.KeyUp, txt_referIndexList.KeyUp

        ' Pressing Enter in either text box runs the same search as the button.
        If e.KeyCode = Keys.Enter Then
            bt_search_Click(sender, e)
        End If

    End Sub
End Class
