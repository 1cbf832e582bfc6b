' The caller fills the public report fields before showing the window, and each time it becomes
' visible they are copied into read-only boxes, an editable answer box and a state list. Saving
' sends the report's sequence number, the answer and the chosen state to the server's error-report
' update. Only when that request returns without an exception are the answer and state copied back
' into the fields and the window closed. A failed request is logged and shown, and the window
' stays open with the edits.
Imports LawEditor.FrameWork.Com

''' <summary>
''' The administrator's view of one error report: its content, and the answer and state written back
''' to the report on the server.
''' </summary>
Public Class frmErrorReportAdmin
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' iNO_SEQ is the key sent as NO_SEQ on save; the string fields are read on every show, and
    ''' strFIX_CONTENT and strDS_STATUS are also rewritten after a successful save.
    ''' </summary>
    Public iNO_SEQ As Integer
    Public strERR_TITLE As String = ""
    Public strERR_CONTENT As String = ""
    Public strFIX_CONTENT As String = ""
    Public strDS_LAWFILE As String = ""
    Public strDS_LOGFILE As String = ""
    Public strDS_STATUS As String = ""
    Public strLS_NM As String = ""
    Public strYN_EMAIL As String = ""

    Private ReadOnly txtTitle As New TextBox()
    Private ReadOnly txtLawName As New TextBox()
    Private ReadOnly txtContent As New TextBox()
    Private ReadOnly txtFiles As New TextBox()
    Private ReadOnly txtFix As New TextBox()
    Private ReadOnly cboStatus As New ComboBox()

    Public Sub New()
        SetUpWindow(Me, "frmErrorReportAdmin", "시스템 오류신고 처리", 560, 480)

        ' The report itself is shown read-only; only the answer box and the state list can change.
        For Each box As TextBox In New TextBox() {txtTitle, txtLawName, txtContent, txtFiles}
            box.ReadOnly = True
        Next
        txtContent.Multiline = True
        txtContent.Height = 140
        txtContent.ScrollBars = ScrollBars.Vertical
        txtFix.Multiline = True
        txtFix.Height = 140
        txtFix.ScrollBars = ScrollBars.Vertical
        cboStatus.DropDownStyle = ComboBoxStyle.DropDownList
        cboStatus.Items.AddRange(New Object() {"신고완료", "확인중", "답변완료"})

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "제목", txtTitle)
        AddRow(table, "법령명", txtLawName)
        AddRow(table, "신고내용", txtContent)
        AddRow(table, "첨부", txtFiles)
        AddRow(table, "처리내용", txtFix)
        AddRow(table, "처리상태", cboStatus)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "저장")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, AddressOf btnSave_Click
    End Sub

    ''' <summary>The window is shown again for each report, so the fields are filled whenever it shows.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible Then Return
        txtTitle.Text = strERR_TITLE
        txtLawName.Text = strLS_NM
        txtContent.Text = strERR_CONTENT
        ' Both names are always joined, so a report with no files shows ", " rather than an empty
        ' box.
        txtFiles.Text = String.Join(", ", New String() {strDS_LAWFILE, strDS_LOGFILE})
        txtFix.Text = strFIX_CONTENT
        cboStatus.SelectedItem = strDS_STATUS
        ' A stored state that matches none of the three items, such as "", leaves the index at -1,
        ' so the first state "신고완료" is shown instead.
        If cboStatus.SelectedIndex < 0 Then cboStatus.SelectedIndex = 0
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.updateErrorReport, HttpWebHelper.HttpWebServerType.LawActionService)
            http.WebParameter.Add("NO_SEQ", iNO_SEQ)
            http.WebParameter.Add("FIX_CONTENT", txtFix.Text)
            http.WebParameter.Add("DS_STATUS", CStr(cboStatus.SelectedItem))
            http.HttpWebRequest()
            ' These run only after the request returned, so a failed save leaves the fields with
            ' their previous values.
            strFIX_CONTENT = txtFix.Text
            strDS_STATUS = CStr(cboStatus.SelectedItem)
            Me.Close()
        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try
    End Sub

End Class
