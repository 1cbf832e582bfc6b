Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure

Partial Public Class uRelRevisionSampling
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "지역변수 선언"

    Public Property workspaceDataList As LawViewMainList

    Private _Chk As Boolean = False

    ''' <summary>
    ''' The Boolean field is exposed as a String, so a set value must convert to Boolean, such as
    ''' "True" or "False"; other text throws InvalidCastException.
    ''' </summary>
    Public Property Chk As String
        Get
            Return _Chk
        End Get
        Set(value As String)
            _Chk = value
        End Set
    End Property

    Public Property LawIDNow As String = ""

    Public Property SelectTabIndex As Integer


#End Region

#Region "기본 실행 Usercontrol"

    Public Sub New()

        ' 이 호출은 Windows Form Designer에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        '==============================================================
        '사용설명 : 화면이 load될때 컨트롤 style을 class에 선언된 것으로
        '           일괄 셋팅한다.
        '==============================================================

        LawUtilCom.LawFormInit(Me.Controls)

        ' SelectTabIndex is still 0 here because a property cannot be set before New finishes, so
        ' the first tab always opens; TabeoDataLoad applies the caller's value later.
        TabReMake.SelectedTabPageIndex = SelectTabIndex '메뉴가 여러개 일때 어떤 메뉴가 활성화 되었는지 알수 있게

        ' Check-mark selection is attached only to the other-law grid, not to the word-change
        ' grid.
        gridCheckMarksSelection = New GridCheckMarksSelection(Me.gv_otherLawList)

        '바로 삭제하면 에러나서 일단 견디고~
        LawBtn1.Visible = False

    End Sub

#End Region
#Region "개정사항 추가/수정/삭제/ 일꺼~ "

    Private Sub LawBtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnAdd.Click


        Dim frm As New frmRevisionItemAdd(workspaceDataList)
        frm.ShowDialog(Me)

        ' ShowDialog blocks until the dialog closes, so rebinding here shows any rows the dialog
        ' added.
        Me.GrdCur_Rev_Word.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.CurLawAmendment)

    End Sub

    ''' <summary>
    ''' Data Set
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Public Sub TabeoDataLoad(ByVal workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList

        ' Applied again here because the caller can set SelectTabIndex only after the constructor
        ' has run.
        Me.TabReMake.SelectedTabPageIndex = SelectTabIndex '메뉴가 여러개 일때 어떤 메뉴가 활성화 되었는지 알수 있게


        ' Batch enactments reuse this panel, so only the captions change.
        If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.Resolution Then '일괄법령추출
            Me.Text = "제정(일괄) 법령추출"
            Me.btn_moveToBody.Text = "개정문 보기"

        End If

        resLawCPTOFINM() ' 결재시 사용하는  - 개정안 - 담당자 - 법제 -재검토의견 - 수정 등의 내용이 들어가는 부분이 있는데 이부분을 강제로 넣어준다. 2013.09.02

        LoadTableColumn()

        Me.grd_otherLawList.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLaw)
    End Sub

    ''' <summary>
    ''' 일부개정요지
    ''' </summary>
    ''' <remarks>
    ''' 2015-03-26 새추가
    ''' </remarks>
    Public Sub LoadTableColumn()
        '----------------------------------------------------------------
        ' 개정대비표 일부 개정 시 단어변경 기능 유지
        ' - 제개정 단어 쓸 경우 소스가 있을 경우 원문에 변경할 단어 불러옴
        '----------------------------------------------------------------

        Dim dtAmendProvisions As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.CurLawAmendment)

        Try
            ' Word changes are gathered only into an empty table, so reloading does not regenerate
            ' entries the user already has; batch enactments have no such list.
            If dtAmendProvisions.Rows.Count = 0 And workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.Resolution Then '2015-07-16 일괄제정에서만 제외 일괄제정에는 리스트가 없음.

                Dim lstRevDic As List(Of WordChanges) = Nothing '원법 기준 단어 불렁옴

                If workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.Resolution Then
                    lstRevDic = RevisionContentsUtil.getRevWordList(workspaceDataList, Nothing)
                End If

                For i As Integer = 0 To lstRevDic.Count - 1
                    '2015-06-18 제개정사유때문에 수정
                    Dim revFilter As String = "Val1 = '" + Replace(lstRevDic(i).m_curr_data, "'", "''") + "'"

                    ' A word already present in Val1 is skipped, so each current word is added at
                    ' most once.
                    If dtAmendProvisions.Select(revFilter).Length > 0 Then

                    Else
                        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemTermList(lstRevDic(i).m_curr_data, lstRevDic(i).m_revv_data, lstRevDic(i).m_rev_type)

                    End If
                Next i
            End If

            Me.GrdCur_Rev_Word.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.CurLawAmendment)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub RepositoryItemHyperLinkEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemHyperLinkEdit1.Click

        Dim dt As DataTable = Me.GrdCur_Rev_Word.DataSource
        ' The data-source index, not the visible row handle, is taken, so sorting or filtering the
        ' grid does not make the wrong row get deleted.
        Dim intRowIndex As Integer = Me.GridView1.GetFocusedDataSourceRowIndex

        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.CurLawAmendment).Rows(intRowIndex).Delete()
        Me.GrdCur_Rev_Word.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.CurLawAmendment)

        '그리드 번호때문에 지움 accrow
        Dim accRow As Integer = 1

        ' Column 5 holds a running number restarted at 1 after each delete, so three remaining
        ' rows become 1, 2 and 3.
        For i As Integer = 0 To dt.Rows.Count - 1
            '2015-06-18 제개정사유때문에 수정
            dt.Rows(i)(5) = accRow
            accRow += 1
        Next


    End Sub

#End Region

End Class
