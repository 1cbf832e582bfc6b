' Lets the user view and edit the promulgation data kept in the law view data: contact phone
' entries, link rows and history rows for one law. The constructor takes three stored tables from
' the view data, makes empty grid tables with the same columns, and then either shows a tab or
' loads data with no window. dataLoad decides whether data must be fetched from the server, parsed
' or copied, and then fills the grids through MakeDataTable. SelectTabIndex is shared by the
' loading and error paths: an index from 0 to 2 means a visible form with its own loading dialog,
' and any other index means a run with no window.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports LawEditor.Biz.Structure
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.FrameWork
Imports Newtonsoft

Partial Public Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Law identifier sent to the server when contacts are fetched; when it is empty,
    ''' selectDBTelList stops before any request.
    ''' </summary>
    Private LS_ID As String
    ''' <summary>
    ''' Selected effective date, never Nothing after construction; it filters contact rows and link
    ''' rows, and an empty value turns off the contact filter.
    ''' </summary>
    Public SelectEFDate As String
    Private LawEditorMainTab As uWorkspaceMainTab
    ''' <summary>
    ''' Holds -1 when the form runs with no window; chkTabIdx on this value decides between showing
    ''' errors and rethrowing them, and whether the loading dialog is opened or closed.
    ''' </summary>
    Private SelectTabIndex As Integer
    Private LawViewList As Biz.Structure.View.LawViewMainList 'LawViewMainList
    Private LawViewData As Biz.Structure.View.LawViewMainLawData  'LawViewMainLawData
    Private revCoreData As RevCoreData
    ''' <summary>
    ''' Replaced in ListTableCreate with an empty copy that has the stored link table's columns, and
    ''' then bound to the linkage grid.
    ''' </summary>
    Private LinkageTable As New DataTable
    Private LinkageManualTable As New DataTable
    Private LawPGTelList As New DataTable
    Private LawPGLink As New DataTable
    Private LawPGHistoryList As New DataTable
    Private selectJomun As String
    Private selectGumun As String

    ''' <summary>
    ''' Compared with the type of column 0 to choose how the stored tables are read and sorted.
    ''' </summary>
    Private STRING_TYPE As Type = GetType(String)
    Private PGUtil As New LawPGUtilComWork

    Public Sub New(ByVal LawViewList As Biz.Structure.View.LawViewMainList, ByVal LawViewData As Biz.Structure.View.LawViewMainLawData, ByVal revCoreData As RevCoreData, Optional ByVal LawEditorMainTab As uWorkspaceMainTab = Nothing, Optional ByVal Index As Integer = -1)

        InitializeComponent()

        ' Prepares the form's controls before any data is bound.
        LawUtilCom.LawFormInit(Me.Controls)
        Me.LawViewList = LawViewList
        Me.LawViewData = LawViewData
        Me.revCoreData = revCoreData
        Me.LawEditorMainTab = LawEditorMainTab
        LS_ID = LawViewData.LawLSID
        SelectEFDate = LawViewData.LawSelectEFDate
        If String.IsNullOrEmpty(SelectEFDate) = True Then SelectEFDate = ""
        ' These stored tables belong to the law view data; the save routines write grid edits back
        ' to them.
        LawPGTelList = LawViewData.LawViewLawDataList.DataTable(FrameWork.Com.LawViewDataListType.LawPGTelList)
        LawPGLink = LawViewData.LawViewLawDataList.DataTable(FrameWork.Com.LawViewDataListType.LawPGLink)
        LawPGHistoryList = LawViewData.LawViewLawDataList.DataTable(FrameWork.Com.LawViewDataListType.LawPGHistoryList)

        ' Order matters: ListTableCreate copies LawPGLink after remakeLinkTable has run, so the
        ' grid tables get its resulting columns.
        remakeLinkTable()
        TabLwInfoInsertData()
        ListTableCreate()
        ' Runs only when the form was opened from a workspace tab.
        If LawEditorMainTab Is Nothing = False Then LawEditorMainTab.SetEditorDataAllSave()


        ' Stored before the branch, because dataLoad and the server fetches read SelectTabIndex to
        ' choose between visible behaviour and behaviour with no window.
        Me.SelectTabIndex = Index
        If chkTabIdx(Index) = True Then
            Me.btnCTParse.Visible = True
            Me.btnLnkDBSelect.Visible = False
            Me.btnHstDBSelect.Visible = False
            selectTab(Index)
        Else

            ' With no valid tab, the data is loaded or fetched into the stored tables without
            ' building grids (bRegular False), and the form is disposed without being shown;
            ' errors are rethrown to the caller.
            dataLoad(False)
            Me.Dispose()
        End If

    End Sub

    Private Sub frmPromulgation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.TextLawName.Properties.ReadOnly = True
        Me.TextLawNo.Properties.ReadOnly = True
        Me.DateEdit1.Properties.ReadOnly = True
        Me.DateEdit2.Properties.ReadOnly = True

        dataLoad()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged
        selectTab(TabControl.SelectedIndex)
    End Sub

    Private Sub selectTab(Index As Integer)

        ' Any index outside 0 to 2 falls back to the first tab, so TabControl.SelectTab never gets
        ' an invalid index.
        SelectTabIndex = IIf(chkTabIdx(Index) = True, Index, 0)


        Select Case SelectTabIndex
            Case 0        '제개정정보
                ChkExcept.Visible = False
                FlowBtnGrp.Visible = False
            Case 1        '공포정보
                ' Only tab 1 shows the extra checkbox and button group; the other two tabs hide
                ' them.
                ChkExcept.Visible = True
                FlowBtnGrp.Visible = True
            Case 2        '연혁정보
                ChkExcept.Visible = False
                FlowBtnGrp.Visible = False
        End Select

        TabControl.SelectTab(SelectTabIndex)

    End Sub

    Private Sub ListTableCreate()

        Dim PromulgationTable As New DataTable
        ' Copy and then Clear gives a table with the source's columns and no rows, so the grid
        ' starts empty but has the stored schema.
        PromulgationTable = LawPGTelList.Copy
        PromulgationTable.Clear()
        GridPromulgation.DataSource = PromulgationTable

        LinkageTable = LawPGLink.Copy
        LinkageTable.Clear()
        GridLinkage.DataSource = LinkageTable

        ' Copied after LinkageTable was cleared, so the manual table also starts empty.
        LinkageManualTable = LinkageTable.Copy

        Dim LawHistoryTable As New DataTable
        LawHistoryTable = LawPGHistoryList.Copy()
        LawHistoryTable.Clear()
        GridHistory.DataSource = LawHistoryTable

    End Sub

    Private Sub MakeDataTable()
        Call makePromulgationList()
        Call makeLawHistoryList()
        Call makeLinkageList()
    End Sub

    Private Function chkTabIdx(index As Integer) As Boolean
        ' Valid tab indexes are 0, 1 and 2, matching the three cases in selectTab.
        If index >= 0 And index < 3 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Grid edits are written to the stored lists (False means no local-only save) before
        ' hyperlinks are built from them. The loading dialog wraps that one-step job, and the
        ' workspace tab is refreshed before closing.
        savePGTelList(False)
        savePGLink(False)
        FrameWork.Com.LoadingHelper.NowLoading("하이퍼링크 처리", "하이퍼링크를 적용중입니다.", False, False)
        FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, 1, 1)
        PGUtil.setPGHyperLink(LawViewData, True)
        FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
        FrameWork.Com.LoadingHelper.LoadingClose()


        If LawEditorMainTab Is Nothing = False Then LawEditorMainTab.SetEditorDataAllReflesh(False)

        Me.Close()
    End Sub


    Private Sub dataLoad(Optional ByVal bRegular As Boolean = True)
        Try

            ' Runs only when link rows exist, column 0 is a String column and column 8 of the
            ' first row is blank. Each row then gets the selected date in column 8 and has its
            ' link type worked out from columns 3, 9 and 10.
            If Me.LawPGLink.Rows.Count > 0 AndAlso Me.LawPGLink.Columns.Count > 0 AndAlso Me.LawPGLink.Columns(0).DataType Is STRING_TYPE Then
                If String.IsNullOrEmpty(Me.LawPGLink.Rows(0).Item(8).ToString) Then
                    For Each rows As DataRow In LawPGLink.Rows
                        rows(8) = Me.SelectEFDate
                        PGUtil.getLawLinkType(rows.Item(3), rows(9), rows(10), Me.LawPGLink, Me.LawViewData.LawName)
                    Next
                End If
            End If

            ' When all three stored lists are empty, contacts, history and links are fetched from
            ' the server and saved locally.
            If Me.LawPGTelList.Rows.Count <= 0 And Me.LawPGLink.Rows.Count <= 0 And Me.LawPGHistoryList.Rows.Count <= 0 Then
                selectDBTelList(True)
                selectDBHistory(True)
                selectDBLinkage(True)
            End If

            If Me.SelectEFDate.Length > 0 Then
                ' The first stored article row for the selected date decides the path. If its
                ' JOMUN value equals the literal, links are parsed, but only when no link rows
                ' exist. Otherwise links are copied from the last date.
                Dim drsJomun() As DataRow = LawViewData.LawViewLawDataList.DataTable(FrameWork.Com.LawViewDataListType.LawPGJomun).Select("DATE = '" + Me.SelectEFDate + "'")
                If drsJomun.Length > 0 AndAlso drsJomun(0)("JOMUN").ToString.Equals("기본") Then
                    If Me.LawPGLink.Rows.Count = 0 Then DataParse(True)
                Else
                    Dim bIsSelect As DataRow() = Nothing
                    If LawPGLink.Rows.Count > 0 Then
                        bIsSelect = Me.LawPGLink.Select("Val9 = '" + Me.SelectEFDate + "'")
                    End If

                    ' bIsSelect stays Nothing only when there are no link rows, so copyLastLinkage
                    ' runs when there are no links at all or when none carry the selected date.
                    ' For example, with a date of 20200101 and only rows whose Val9 is 20190101,
                    ' the copy runs.
                    If bIsSelect Is Nothing Then
                        copyLastLinkage()
                    ElseIf bIsSelect.Length = 0 And Me.LawPGLink.Rows.Count > 0 Then
                        copyLastLinkage()
                    End If

                End If
            End If

            ' When bRegular is False, the grids are not filled; only the stored tables are
            ' prepared.
            If bRegular Then
                MakeDataTable()
                makeLinkageManualTable()
            End If

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            ' A visible form reports the error and closes any loading dialog; a run with no window
            ' rethrows to the constructor's caller.
            If chkTabIdx(SelectTabIndex) Then
                FrameWork.Com.MessageHelper.openMessageBox(ex.ToString())
                FrameWork.Com.LoadingHelper.LoadingClose()
            Else
                Throw ex
            End If
        End Try
    End Sub

    Private Sub btnCTParse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCTParse.Click
        Try
            DataParse(False)
        Catch ex As Exception
            FrameWork.Com.MessageHelper.openMessageBox(ex.ToString())
            FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
    End Sub

    Private Sub btnLnkDBSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLnkDBSelect.Click
        selectDBLinkage(False)
    End Sub

    Private Sub btnHstDBSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHstDBSelect.Click
        selectDBHistory(True)
    End Sub

    Sub selectDBTelList(Optional ByVal saveLocal As Boolean = False)

        ' Inside the constructor's data load with no window, a new dialog is not opened. The
        ' message of a dialog already shown is updated instead.
        FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, 1, 1)

        If chkTabIdx(SelectTabIndex) Then
            FrameWork.Com.LoadingHelper.NowLoading("연락처정보 조회", "기본 연락처정보를 서버에서 조회하고 있습니다.", False, False)
        Else
            If FrameWork.Com.LoadingHelper.bFirstShow = True Then
                FrameWork.Com.LoadingHelper.LoadingMessage("", "기본 연락처정보를 서버에서 조회하고 있습니다.")
            End If
        End If

        If String.IsNullOrEmpty(LS_ID) Then
            If chkTabIdx(SelectTabIndex) Then
                FrameWork.Com.LoadingHelper.LoadingClose()
            End If
            Exit Sub
        End If

        If saveLocal Then
            ' Saves local data before the grid is cleared and refilled from the server.
            savePGTelList(saveLocal)
        End If

        ' Late-bound access; this relies on the grid source being the DataTable that
        ' ListTableCreate bound.
        Dim PromulgationTable As Object = GridPromulgation.DataSource
        PromulgationTable.Rows.Clear()


        Dim HttpWeb As New LawEditor.FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawDept, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LANTEREL)
        HttpWeb.WebParameter.Add("LS_ID", LS_ID)
        Dim LawDeptTable As DataTable = HttpWeb.HttpWebRequest()

        If LawDeptTable Is Nothing Then

            If chkTabIdx(SelectTabIndex) Then
                FrameWork.Com.LoadingHelper.LoadingClose()
            End If
            Exit Sub
        End If


        Dim PGDate As DataTable = LawViewData.LawViewLawDataList.DataTable(LawEditor.FrameWork.Com.LawViewDataListType.LawPGDate)
        Dim RowCnt As Integer = 0
        If LawDeptTable Is Nothing = False Then

            For Each dtrPGDate As DataRow In PGDate.Rows
                For Each dateLawDept As DataRow In LawDeptTable.Rows
                    ' The counter runs across every date and contact pair. With 2 dates and 3
                    ' contacts, the stored list gets rows 1 to 6, while the grid shows only the
                    ' selected date's rows, for example 4 to 6.
                    RowCnt += 1
                    Dim ACT_KND As String = "전체"
                    ' Department text is "ORG(DPT)" when the organisation name is not blank, else
                    ' just the department name; for example, ORG_NM "A" with DPT_NM "B" gives
                    ' "A(B)".
                    Dim ACT_DPT As String = IIf(Trim(dateLawDept("ORG_NM")).Length > 0, dateLawDept("ORG_NM") & "(" & dateLawDept("DPT_NM") & ")", dateLawDept("DPT_NM"))
                    Dim TEL_NO As String = dateLawDept("TEL_NO")
                    Dim ACT_DATE As String = dtrPGDate("DATE")
                    If saveLocal Then
                        LawViewData.LawViewLawDataList.AddRowLawPGTelList(RowCnt, ACT_KND, ACT_DPT, TEL_NO, ACT_DATE)
                    End If
                    If ACT_DATE = SelectEFDate Then
                        Dim PromulgationRow As DataRow = PromulgationTable.NewRow()
                        PromulgationRow(0) = RowCnt
                        PromulgationRow(1) = ACT_KND
                        PromulgationRow(2) = ACT_DPT
                        PromulgationRow(3) = TEL_NO
                        ' Column 4 gets a fixed literal text in every new row.
                        PromulgationRow(4) = "삭제"
                        PromulgationRow(5) = ACT_DATE

                        PromulgationTable.Rows.Add(PromulgationRow)
                    End If

                Next
            Next

        End If

        If chkTabIdx(SelectTabIndex) Then
            FrameWork.Com.LoadingHelper.LoadingClose()
        End If
    End Sub


    Private Sub TabLwInfoInsertData()

        Dim sLawType As String = FrameWork.Com.UtilLawTypeNameCode.GetLawTypeData(Me.LawViewData.LawType, FrameWork.Com.LawTypeDataUtil.TypeStringType.Name, True)
        Dim sLawName As String = FrameWork.Com.UtilString.NTrim(Me.LawViewData.LawName, False)
        Dim sLawNo As String = Me.LawViewData.LawANCNO
        ' Strips one leading and one trailing marker character when more than one character is
        ' present; for example, "제123호" becomes "123". Numbers of length 0 or 1 are left as they
        ' are.
        If sLawNo.Length > 1 Then
            If sLawNo.Substring(0, 1) = "제" Then
                sLawNo = sLawNo.Substring(1)
            End If
            If sLawNo.Substring(sLawNo.Length - 1) = "호" Then
                sLawNo = sLawNo.Substring(0, sLawNo.Length - 1)
            End If
        End If
        Dim sLawAncDate As String = LawViewData.LawANCDate
        Dim sLawEfDate As String = LawViewData.LawEFDate
        Dim dtLawAncDate As Date = Nothing
        Dim dtLawEfDate As Date = Nothing

        Me.TextLawName.Text = sLawName
        Me.TextLawNo.Text = sLawNo
        dtLawAncDate = PGUtil.makeDateFormat(sLawAncDate)
        ' Shown in the form "yyyy. M. d."; for example, 2020-03-05 appears as "2020. 3. 5.".
        Me.DateEdit1.EditValue = dtLawAncDate.ToString("yyyy. M. d.")

        dtLawEfDate = PGUtil.makeDateFormat(sLawEfDate)
        Me.DateEdit2.EditValue = dtLawEfDate.ToString("yyyy. M. d.")

    End Sub

    Private Sub makePromulgationList()

        Dim CreateTable As DataTable = GridPromulgation.DataSource
        CreateTable.Rows.Clear()
        Dim CreateRow As DataRow
        Dim LawPGTelSelect() As DataRow


        If LawPGTelList.Columns(0).DataType Is STRING_TYPE Then
            ' An empty date gives an empty filter, which selects every row. Rows are sorted by
            ' Val1 only when column 0 is not a String column; otherwise they keep the table's own
            ' order.
            LawPGTelSelect = LawPGTelList.Select(IIf(SelectEFDate = "", "", "Val6 = '" + SelectEFDate + "'"))
        Else
            LawPGTelSelect = LawPGTelList.Select(IIf(SelectEFDate = "", "", "Val6 = '" + SelectEFDate + "'"), "Val1 ASC")
        End If

        Dim RowCnt As Integer = 0
        For Each rows As DataRow In LawPGTelSelect
            RowCnt = RowCnt + 1
            CreateRow = CreateTable.NewRow()
            ' Grid numbering restarts at 1 in filter order, whatever number column 0 of the source
            ' row holds.
            CreateRow(0) = RowCnt
            CreateRow(1) = rows(1)
            CreateRow(2) = rows(2)
            CreateRow(3) = rows(3)
            CreateRow(4) = rows(4)
            CreateRow(5) = rows(5)
            CreateTable.Rows.Add(CreateRow)
        Next

    End Sub

    Private Sub GridPromulgationDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridPromulgationDelete.Click
        ' Uses the data-source index rather than the visible row handle, so the right row is
        ' removed when the view is sorted.
        Dim currentIdx As Integer = GridPromulgationView.GetFocusedDataSourceRowIndex()
        Dim PromulgationTable As DataTable = GridPromulgation.DataSource
        PromulgationTable.Rows.RemoveAt(currentIdx)

        'RowNumber 설정
        For idx As Integer = 0 To PromulgationTable.Rows.Count - 1
            ' Renumbers the remaining rows from 1 so the sequence stays unbroken after a delete.
            PromulgationTable.Rows(idx).Item(0) = idx + 1
        Next

    End Sub

    Private Sub btnPromulgationAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPromulgationAdd.Click
        ' The popup gets the grid's own table and the selected date, and it is modal to this form.
        Dim popContact As New frmConectUserInfoAddPop(GridPromulgation.DataSource, SelectEFDate)
        popContact.ShowDialog(Me)
    End Sub

End Class
