' Shows and edits the contact list attached to one law's view data in a grid, with the law's name,
' number and promulgation and effective dates shown above it. The constructor binds the grid to
' the law's contact table and, when that table is empty, fills it from a web lookup keyed by the
' law's LS_ID. Only contacts whose effective date matches the selected effective date are added.
' The grid's delete link and the add dialog both work on that same bound table.
Imports LawEditor.Biz.Structure.View

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl

Imports System.Data
Imports System.Threading
Imports DevExpress.XtraLayout
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid


Public Class frmContactInfoPop

#Region "Property"

    ''' <summary>
    ''' Set only by the constructor and read by Load and every handler, so it is in place before
    ''' Load runs.
    ''' </summary>
    Private Property LawViewData As LawViewMainLawData


#End Region


    Private Sub frmContactInfoPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lawAncDate As String = LawViewData.LawANCDate
        Dim lawEFDate As String = LawViewData.LawEFDate
        Dim LdMngRegiDate As DateTime = Nothing
        Dim lawNo As String = LawViewData.LawANCNO

        ' A number of one character is left as is; otherwise a leading "제" and a trailing "호" are
        ' stripped, so "제123호" shows as "123".
        If lawNo.Length > 1 Then

            If lawNo.Substring(0, 1) = "제" Then
                lawNo = lawNo.Substring(1)
            End If
            If lawNo.Substring(lawNo.Length - 1) = "호" Then
                lawNo = lawNo.Substring(0, lawNo.Length - 1)
            End If

        End If

        Dim lpuwork As New LawPGUtilComWork

        txt_lawName.Text = LawViewData.LawName
        txt_ancNo.Text = lawNo
        ' makeDateFormat turns the stored date string into a DateTime. The format then writes
        ' year, month and day, with no leading zeros on month or day.
        LdMngRegiDate = lpuwork.makeDateFormat(lawAncDate)
        txt_ancYd.EditValue = LdMngRegiDate.ToString("yyyy. M. d.")
        LdMngRegiDate = lpuwork.makeDateFormat(lawEFDate)
        txt_efYd.EditValue = LdMngRegiDate.ToString("yyyy. M. d.")

    End Sub
    Public Sub New(ByVal LawViewData As LawViewMainLawData)

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        LawUtilCom.LawFormInit(Me.Controls)

        Me.LawViewData = LawViewData


        ' The grid is bound straight to the law's contact table, so edits in the grid change
        ' LawViewData itself.
        Me.grd_contactInfoList.DataSource = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.law_Contact)

        ' DataSource is typed Object, so Rows is resolved late at run time. An empty table
        ' triggers the web fill once, at construction.
        If Me.grd_contactInfoList.DataSource.Rows.Count = 0 Then
            Call updateContactList()
        End If


    End Sub

    Public Sub updateContactList()

        Try

            Dim iCnt As Integer = 0

            ' Late-bound handle to the grid's table. Its rows are cleared before the refill, so
            ' repeated calls do not pile up duplicates.
            Dim dt As Object = Me.grd_contactInfoList.DataSource
            dt.Rows.Clear()

            Dim contactTable As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.law_Contact)


            If contactTable.Rows.Count = 0 Then
                Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetAddrInfo, HttpWebHelper.HttpWebServerType.Law)
                helper.WebParameter.Add("LS_ID", LawViewData.LawLSID)
                Dim conDt As DataTable = helper.HttpWebRequest
                ' A failed lookup returning Nothing leaves the grid empty without raising an
                ' error.
                If conDt Is Nothing Then Return

                Dim dt_rf_emd As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.law_RFEMDDate)

                If conDt IsNot Nothing Then
                    ' Each contact is added once for every date row equal to the selected
                    ' effective date. Two matching dates and three contacts give six rows,
                    ' numbered 1 to 6.
                    For Each dr1 As DataRow In dt_rf_emd.Rows

                        For Each dr2 As DataRow In conDt.Rows
                            ' The counter rises only for rows that are added, so they are
                            ' numbered from one.
                            Dim org_nm As String = "전체"
                            ' A blank organisation name gives just the department; otherwise it
                            ' becomes "organisation(department)", e.g. ORG_NM "A" and DPT_NM "B"
                            ' give "A(B)".
                            Dim dpt_nm As String = IIf(Trim(dr2.Item("ORG_NM")).Length > 0, dr2.Item("ORG_NM") & "(" & dr2.Item("DPT_NM") & ")", dr2.Item("DPT_NM"))
                            Dim tel_no As String = dr2.Item("TEL_NO")

                            Dim enfc_ymd As String = dr1("DATE")

                            If enfc_ymd = LawViewData.LawSelectEFDate Then
                                iCnt += 1
                                Dim DRow As DataRow = dt.NewRow
                                DRow.Item(0) = iCnt
                                DRow.Item(1) = org_nm
                                DRow.Item(2) = dpt_nm
                                DRow.Item(3) = tel_no
                                ' Column 4 holds the text shown by the grid's delete hyperlink.
                                DRow.Item(4) = "삭제"
                                DRow.Item(5) = enfc_ymd

                                dt.Rows.Add(DRow)
                            End If
                        Next
                    Next
                End If

            End If
        Catch thr As ThreadInterruptedException

        Catch thr As ThreadAbortException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' Thread interrupt and abort are swallowed silently; any other error is logged and
            ' rethrown to the caller.
            Throw ex
        End Try

    End Sub

    Private Sub GridLinkageLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRowDeleteLink.Click, RepositoryItemHyperLinkEdit1.Click
        Dim selectRowIndex As Integer = Me.gv_contactInfoList.GetFocusedDataSourceRowIndex

        ' Delete marks the row as deleted, or removes it outright if it was added since the last
        ' AcceptChanges. Reassigning DataSource afterwards refreshes the grid.
        Me.LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.law_Contact).DefaultView(selectRowIndex).Row.Delete()

        Me.grd_contactInfoList.DataSource = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.law_Contact)
    End Sub

    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        Try

            ' The dialog gets the grid's current data source and the selected effective date. It
            ' runs modally with this form as owner.
            Dim connectInfoAdd As frmConectUserInfoAddPop = New frmConectUserInfoAddPop(Me.grd_contactInfoList.DataSource, LawViewData.LawSelectEFDate)

            connectInfoAdd.ShowDialog(Me)
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try


    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub
End Class
