Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com

''' <summary>
''' The batch jobs (배치업무): styling the current laws' documents and saving them on the server
''' (uJobCreateStyleHwp), and the job schedule (uScheduleList), one tab each.
''' </summary>
Public Class frmBatchJobPop
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly workspaceDataList As LawViewMainList

    ''' <param name="tabIndex">The tab shown first: 0 styling, 1 schedule.</param>
    Public Sub New(ByVal mainForm As Form, ByVal workspaceDataList As LawViewMainList, ByVal tabIndex As Integer)
        Me.workspaceDataList = workspaceDataList
        SetUpWindow(Me, "frmBatchJobPop", "배치업무", 1000, 680)

        Dim tabs As New TabControl()
        tabs.Dock = DockStyle.Fill
        Dim styling As New uJobCreateStyleHwp(mainForm, Me)
        styling.workspaceDataList = workspaceDataList
        AddPage(tabs, "문서 스타일링", styling)
        AddPage(tabs, "작업 일정", New uScheduleList())
        tabs.SelectedIndex = Math.Max(0, Math.Min(tabIndex, tabs.TabCount - 1))
        Me.Controls.Add(tabs)
    End Sub

    Private Shared Sub AddPage(ByVal tabs As TabControl, ByVal caption As String, ByVal content As Control)
        Dim page As New TabPage(caption)
        content.Dock = DockStyle.Fill
        page.Controls.Add(content)
        tabs.TabPages.Add(page)
    End Sub

    ''' <summary>The HWP data of the law document at the download address; "" when it cannot be had.</summary>
    Public Function geKLawBodyContents(ByVal downloadURL As String) As String
        If String.IsNullOrEmpty(downloadURL) Then Return ""
        Dim localPath As String = UtilHttpWeb.HttpKlawFileDownLoad(downloadURL)
        If String.IsNullOrEmpty(localPath) OrElse Not IO.File.Exists(localPath) Then Return ""
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.Open(localPath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            Return hwp.UtilHwp.GetData(False)
        End Using
    End Function

    ''' <summary>
    ''' Styles the law body and saves the styled document on the server as the plan document of the
    ''' given work type, the promulgation document and the file document, each where asked for.
    ''' </summary>
    Public Sub makesLSIStyledHwp(ByVal lawBody As String, ByVal lsId As String, ByVal lsiSeq As String, ByVal efYd As String, ByVal lsName As String,
                                 ByVal workType As LawMainDataWorkType, ByVal planExec As Boolean, ByVal pgExec As Boolean, ByVal fileExec As Boolean,
                                 ByVal bUpload As Boolean)
        If String.IsNullOrEmpty(lawBody) OrElse Not bUpload Then Return
        UtilLog.DateLog(String.Format("[배치 스타일링] {0} {1}_{2}_{3}", lsName, lsId, lsiSeq, efYd))
        Dim styled As String = New StyleFactory(LawViewType.BODY, LawWorkDetType.BODY, Nothing, OutDocumentType.HWP, False).onStyleHwp(lawBody)
        If planExec Then FileServerLoadUtil.uploadStyledHwpToServer(LawTopType.Lsi, lsId, lsiSeq, efYd, styled, workType)
        If pgExec Then FileServerLoadUtil.uploadStyledHwpToServer(LawTopType.Lsi, lsId, lsiSeq, efYd, styled, LawMainDataWorkType.PG)
        If fileExec Then FileServerLoadUtil.uploadStyledHwpToServer(LawTopType.Lsi, lsId, lsiSeq, efYd, styled, LawMainDataWorkType.File)
    End Sub

End Class
