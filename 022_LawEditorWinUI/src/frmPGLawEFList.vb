' Lists the effective dates of the current law, plus the amendments made through other laws, in a
' grid, and hands the user's pick to the owner form. On load, the form builds the grid's table,
' binds it, fills it through DataLoad and then marks the chosen row through SelectDataRow. Setting
' SelectKey also reloads the rows and marks the matching one. workspaceDataList must be set before
' the form loads, because DataLoad reads it directly. A selection only goes through when the owner
' is a frmMain.
Imports System.Globalization
Imports System.Threading

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View

Public Class frmPGLawEFList
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Instance variable "
    Private _workspaceDataList As LawViewMainList
    Private _SelectKey As String

#End Region

#Region " Properties "

    ''' <summary>
    ''' 업무-View를 구현해 놓은 객체 
    ''' [설정][조회] MainView에서 설정하고, Workspace는 값만 참조
    ''' </summary>
    Public Property workspaceDataList() As LawViewMainList
        Get
            Return _workspaceDataList
        End Get
        Set(ByVal workspaceDataList As LawViewMainList)
            _workspaceDataList = workspaceDataList
        End Set
    End Property

    Public Property SelectKey As String
        Get
            Return _SelectKey
        End Get
        Set(ByVal Value As String)
            _SelectKey = Value
            ' Setting the key before Load does nothing further, because DataLoad and SelectDataRow
            ' both return while the grid has no DataSource.
            SelectDataRow()
        End Set
    End Property

#End Region


#Region " Constructor "
    ''' <summary>
    ''' 생성자
    ''' </summary>

    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        LawFormInit(Me.Controls)
    End Sub


#End Region


#Region " Event "

    ' 양식 로드
    Private Sub frmPGLawEFList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dc As DataColumn

        Dim dt As New DataTable
        ' 번호, 항목, 법령명, 시행일, 상태, 확인
        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val1"
        dc.Caption = "번호"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val2"
        dc.Caption = "항목"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val3"
        dc.Caption = "법령명"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val4"
        dc.Caption = "시행일"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val5"
        dc.Caption = "상태"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val6"
        dc.Caption = "확인"
        dt.Columns.Add(dc)

        dc = New DataColumn
        ' Val7 holds the row kind (Law or Tabeob). Val8 holds the key sent back on selection: the
        ' raw DATE value for date rows, or the law name for other-law rows.
        dc.DataType = GetType(EFListType)
        dc.ColumnName = "Val7"
        dc.Caption = "GB"
        dt.Columns.Add(dc)

        dc = New DataColumn
        dc.DataType = GetType(System.String)
        dc.ColumnName = "Val8"
        dc.Caption = "Key"
        dt.Columns.Add(dc)

        Me.grd_ancList.DataSource = dt

        Call DataLoad()

        ' SelectDataRow runs DataLoad itself, so the rows shown after load are the ones it rebuilt
        ' and marked.
        SelectDataRow()
    End Sub

    Private Sub DataLoad()
        Dim gridDt As DataTable = grd_ancList.DataSource
        If gridDt Is Nothing Then
            Exit Sub
        End If
        ' Clearing first lets DataLoad be called repeatedly; each call rebuilds every row, which
        ' drops any "진행중" mark set earlier.
        gridDt.Rows.Clear()

        Dim dt As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LawEFDate)
        Dim idx As Integer = 1

        Dim efDate As String = ""
        Dim strOriDate As String = workspaceDataList.LawViewMainLawDataList.LawSelectEFDate

        Try
            For Each dr As DataRow In dt.Rows
                Dim nr As DataRow = gridDt.NewRow
                nr("Val1") = idx     ' 번호
                Dim newDate As DateTime
                Try
                    ' A value such as "2020.3.1." matches the first pattern, while "20200301"
                    ' fails it and is parsed by the second. Both are then shown as "2020. 3. 1.".
                    ' A value matching neither pattern throws out of DataLoad.
                    newDate = DateTime.ParseExact(UtilString.removeBlank(dr("DATE")), "yyyy.M.d.", DateTimeFormatInfo.InvariantInfo)
                Catch e As Exception
                    newDate = DateTime.ParseExact(dr("DATE"), "yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
                End Try
                Dim strNewDate As String = newDate.ToString("yyyy. M. d.")

                ' The date of the last "기본" row is kept in efDate and reused for every other-law
                ' row. Without such a row, those rows show an empty date.
                If dr("JOMUN") = "기본" Then
                    nr("Val2") = "기본시행일"    ' 항목
                    efDate = strNewDate
                Else
                    nr("Val2") = "단서시행일"    ' 항목
                End If
                nr("Val3") = workspaceDataList.LawViewMainLawDataList.LawName   ' 법령명

                nr("Val4") = strNewDate   ' 시행일

                ' LawSelectEFDate is switched to each row's date so that GetLawData("") reports
                ' the status for that date. The value saved in strOriDate is put back after both
                ' loops.
                workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = dr("DATE")
                If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(0).GetLawData("").isExec = False Then
                    nr("Val5") = "대기"     ' 상태
                Else
                    nr("Val5") = "완료"     ' 상태
                End If

                nr("Val6") = "확인"     ' 확인
                nr("Val7") = EFListType.Law
                nr("Val8") = dr("DATE")
                gridDt.Rows.Add(nr)
                idx = idx + 1
            Next

            ' Other-law rows keep numbering on from the date rows, so with two date rows the first
            ' amendment is number 3.
            For Each dtrec As LawViewMainLawData In workspaceDataList.LawViewMainDataListTabeob
                Dim nr As DataRow = gridDt.NewRow
                nr("Val1") = idx     ' 번호
                nr("Val2") = "타법개정"   ' 항목
                nr("Val3") = dtrec.LawName    ' 법령명
                nr("Val4") = efDate     ' 시행일
                If dtrec.LawIsExec Then
                    nr("Val5") = "완료"     ' 상태
                Else
                    nr("Val5") = "대기"    ' 상태
                End If
                nr("Val6") = "확인"     ' 확인
                nr("Val7") = EFListType.Tabeob
                nr("Val8") = dtrec.LawName
                gridDt.Rows.Add(nr)
                idx = idx + 1
            Next
            workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = strOriDate
        Catch nonEx As System.Threading.ThreadInterruptedException
        Catch threadEx As Threading.ThreadAbortException
        Catch err As Exception
            Throw err
        End Try
    End Sub

    Private Sub SelectDataRow()
        Call DataLoad()

        Dim gridDt As DataTable = grd_ancList.DataSource
        If gridDt Is Nothing Then
            Exit Sub
        End If

        ' Single quotes in the key are doubled so the filter stays valid; for example, a key A'B
        ' becomes 'A''B'.
        Dim drs() As DataRow = gridDt.Select(String.Format("Val8 = '{0}'", Replace(SelectKey, "'", "''")))

        If drs.Length > 0 Then
            ' Only the first match is marked, and a row already "완료" keeps that status.
            If drs(0).Item("Val5").Equals("완료") = False Then
                drs(0).Item("Val5") = "진행중"
            End If
        Else
            Return
        End If
    End Sub


    ''' <summary>
    ''' 더블 클릭시 닫고...
    ''' </summary>
    Private Sub GridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gv_ancList.DoubleClick
        selectEFDate()
        Me.Close()
        ' HideException stops the grid's own handling of the double-click once the form has
        ' closed.
        Throw New DevExpress.Utils.HideException()
    End Sub

    ''' <summary>
    ''' 확인버튼
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        selectEFDate()
        Me.Close()
    End Sub

    ''' <summary>
    ''' 선택된 시행일 
    ''' </summary>
    Private Sub selectEFDate()
        ' The current effective date is kept so it can be restored if the switch fails.
        Dim efDate = workspaceDataList.LawViewMainLawDataList.LawSelectEFDate
        Try
            Dim frm As frmMain = CType(Me.Owner, frmMain)

            ' All editor tabs are saved before the selection changes, so pending edits go in under
            ' the current date.
            frm.workspaceEditorTab.SetEditorDataAllSave()

            Dim type As EFListType = CType(gv_ancList.GetFocusedRowCellValue("Val7"), EFListType)
            Dim key As String = gv_ancList.GetFocusedRowCellValue("Val8")

            ' Without a focused row the key is empty, so nothing is switched, although both
            ' callers still close the form.
            If String.IsNullOrEmpty(key) Then
                Return
            End If

            frm.mainBackWorker.SetPGLawEFList(type, key)

            ' Setting SelectKey rebuilds the grid and marks the new row, and RowStyle then
            ' highlights it.
            SelectKey = key
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException

        Catch ex As LawEditor.FrameWork.Com.ExceptionLaw
            ' Each failure restores the saved date and closes the loading indicator. ExceptionLaw
            ' shows its own message, while other errors are logged and reported with
            ' RError.ERR0001.
            workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = efDate
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)

        Catch ex As Exception
            workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = efDate
            LoadingHelper.LoadingClose()
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub GridView1_RowStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_ancList.RowStyle
        ' With no key there is nothing to highlight. Negative row handles are skipped because they
        ' are not data rows.
        If SelectKey = "" Then
            Exit Sub
        End If

        If e.RowHandle >= 0 Then
            Dim key As String = gv_ancList.GetRowCellValue(e.RowHandle, "Val8")

            ' The row whose Val8 equals SelectKey is painted sky blue with blue text.
            If key = SelectKey Then
                e.Appearance.BackColor = Color.SkyBlue
                e.Appearance.ForeColor = Color.Blue
            End If
        End If
    End Sub

#End Region

End Class
