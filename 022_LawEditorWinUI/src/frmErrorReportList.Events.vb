' Runs the error-report list window. On load it sets a twelve-month date range, builds the grid
' columns, initialises the form and loads the list, and the search button reloads the list the
' same way. Selecting a grid row copies its title, report text and fix text into the detail boxes.
' The new-report and admin dialogs open modally, and the list is reloaded after each one closes so
' any change shows at once.
#Region " Imports "
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.UI
Imports LawEditor.Biz.Compare
Imports LawEditor.FrameWork.HwpControl
Imports System.Web
Imports LawEditor.FrameWork.Resource
#End Region
Partial Public Class frmErrorReportList
    Inherits DevExpress.XtraEditors.XtraForm

#Region " private key변수"
    Private Property lawPGUrilComWork As LawPGUtilComWork
#End Region

#Region " public 속성"
    ''' <summary>
    ''' Handed to the new-report dialog before it opens.
    ''' </summary>
    Public Property workspaceDataList As Biz.Structure.View.LawViewMainList
#End Region

#Region " Load Form "

    Private Sub frmErrorReportList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DateAdd steps twelve months back from today, so if today is the 15th, the From field
        ' shows the 15th of the same month a year earlier.
        Dt_Reg_From.Text = DateAdd("m", -12, Date.Today.ToShortDateString)
        Dt_Reg_To.Text = Date.Today.ToShortDateString
        ' Columns are built before the data is loaded, and the list is filled only after the form
        ' is initialised.
        SetListColumn()
        InitForm()
        SetListData()
    End Sub

    Private Sub frmErrorReportList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 opens the remote-control page only on the inner network; on any other network the
            ' user gets a message instead.
            If LawUtilCom.LawNetworkInner1() = LawNetType.inner Then
                Process.Start(UtilHttpWeb.ToServerBase("http://203.0.113.151"))
            Else
                MessageBox.Show("외부망은 원격제어 지원이 불가합니다. 내용을 등록 후 저장해주시기 바랍니다.", "원격제어 불가", MessageBoxButtons.OK)
            End If
        End If
    End Sub

#End Region

#Region " Button Click "

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SetListData()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        frmErrorReportNew.workspaceDataList = Me.workspaceDataList
        frmErrorReportNew.ShowDialog()
        SetListData()
    End Sub

#End Region

#Region "Grid Event"
    Private Sub GridView1_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView1.FocusedRowChanged

        ' Runs on every change of focus, so the detail boxes always follow the selected row.
        txtReportTitle.Text = GridView1.GetFocusedRowCellValue("ERR_TITLE")
        txtReportContents.Text = GridView1.GetFocusedRowCellValue("ERR_CONTENT")
        txtFixContents.Text = GridView1.GetFocusedRowCellValue("FIX_CONTENT")
    End Sub

    Private Sub GridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.DoubleClick
        ' For non-admin users a double-click does nothing.
        If CheckAdmin() Then
            ' The focused row's fields are copied into the admin dialog's members before it is
            ' shown.
            frmErrorReportAdmin.iNO_SEQ = GridView1.GetFocusedRowCellValue("NO_SEQ")
            frmErrorReportAdmin.strERR_TITLE = GridView1.GetFocusedRowCellValue("ERR_TITLE")
            frmErrorReportAdmin.strERR_CONTENT = GridView1.GetFocusedRowCellValue("ERR_CONTENT")
            frmErrorReportAdmin.strFIX_CONTENT = GridView1.GetFocusedRowCellValue("FIX_CONTENT")
            frmErrorReportAdmin.strDS_LAWFILE = GridView1.GetFocusedRowCellValue("DS_LAWFILE")
            frmErrorReportAdmin.strDS_LOGFILE = GridView1.GetFocusedRowCellValue("DS_LOGFILE")
            frmErrorReportAdmin.strDS_STATUS = GridView1.GetFocusedRowCellValue("DS_STATUS")
            frmErrorReportAdmin.strLS_NM = GridView1.GetFocusedRowCellValue("LS_NM")
            frmErrorReportAdmin.strYN_EMAIL = GridView1.GetFocusedRowCellValue("YN_EMAIL")
            frmErrorReportAdmin.ShowDialog()
            SetListData()
        End If
    End Sub

#End Region


End Class
