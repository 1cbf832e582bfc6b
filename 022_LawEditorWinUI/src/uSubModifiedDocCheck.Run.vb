' Lets the user run chosen checks on a law document and shows the problems found in a grid,
' keeping the result with the workspace so it comes back when the control is shown again. A click
' saves the editors, counts the check groups and calls process, either directly or through
' ThreadHelper. process parses the body and addenda into revCoreData, then runs each ticked check
' in a fixed order, and each check fills one of the errorList fields. Afterwards the click handler
' merges those lists into the grid table and a wider copy, then stores the result, the summary and
' the ticked checkboxes as a comma-joined string. procTotalStep and loadingHeaderDesc are shared
' between the click handler, process and the checks.
Imports LawEditor.Biz.Structure
Imports System.Web
Imports System.Threading
Imports LawEditor.Biz.Structure.View
Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.LawUtilCom
Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the parsed documents. process fills it for the body and the addenda before any check
    ''' runs, and 번호검사 sets its view type.
    ''' </summary>
    Public revCoreData As New RevCoreData()
    ''' <summary>
    ''' Counts steps, not checks. btn_check_Click sets it to the number of active check groups (0 to
    ''' 3), and process then overwrites it for its progress bar.
    ''' </summary>
    Dim procTotalStep = 3
    ''' <summary>
    ''' Each errorList field collects the findings of one check. All are cleared on every click and
    ''' are read only after process returns.
    ''' </summary>
    Dim errorList_IndexOrder As New List(Of ErrorCollectData)
    Dim errorList_blank As New List(Of ErrorCollectData)
    Dim errorList_joContext As New List(Of ErrorCollectData)
    Dim errorList_reference As New List(Of ErrorCollectData)
    ''' <summary>
    ''' Goes only into the wider copy (gv_checkErrorList_all). errorList_reference goes into the
    ''' visible grid.
    ''' </summary>
    Dim errorList_reference_all As New List(Of ErrorCollectData)
    Dim errorList_abbrWords As New List(Of ErrorCollectData)
    Dim errorList_titleOrder As New List(Of ErrorCollectData)
    ''' <summary>
    ''' Prefix for progress messages. Each check sets it before it runs, and 번호검사 appends to it
    ''' while it works.
    ''' </summary>
    Dim loadingHeaderDesc As String = ""

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        textCorrUtil = New TextCorrectUtil
    End Sub

    ''' <summary>
    ''' Restores the last check for this workspace. The result table, the "all" table, the summary
    ''' label and every checkbox are rebuilt from values saved by btn_check_Click.
    ''' </summary>
    Private Sub uSubModifiedDocCheck_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Me.ParentForm IsNot Nothing Then
            workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceDataList
        End If
        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult IsNot Nothing Then
            grd_checkErrorList.DataSource = workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult
            ' Older results may have no "all" table, so the visible table stands in for it.
            If workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult_all Is Nothing Then
                gv_checkErrorList_all = workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult
            Else
                gv_checkErrorList_all = workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult_all
            End If

            If workspaceDataList.LawViewMainLawDataList.modifiedContensCheckDesc IsNot Nothing Then
                lbl_resultListDesc.Text = String.Format("조문 검사 결과 ({0})", workspaceDataList.LawViewMainLawDataList.modifiedContensCheckDesc)
            End If
            If workspaceDataList.LawViewMainLawDataList.modifiedContensCheckCondition IsNot Nothing Then
                ' The saved string is matched by substring, so the order of names and any trailing
                ' spaces make no difference. For example, ",cb_checkBlank,cb_selectBody" ticks
                ' just those two boxes.
                Dim condition As String = workspaceDataList.LawViewMainLawDataList.modifiedContensCheckCondition
                cb_checkAbbrWords.Checked = condition.Contains("cb_checkAbbrWords")
                cb_checkBlank.Checked = condition.Contains("cb_checkBlank")
                cb_checkHangBlank.Checked = condition.Contains("cb_checkHangBlank")
                cb_checkIndexOrder.Checked = condition.Contains("cb_checkIndexOrder")
                cb_checkReferences.Checked = condition.Contains("cb_checkReferences")
                cb_checkTitleOrder.Checked = condition.Contains("cb_checkTitleOrder")
                cb_IncNormalBodyRef.Checked = condition.Contains("cb_IncNormalBodyRef")
                cb_IncNormalOtherLawRef.Checked = condition.Contains("cb_IncNormalOtherLawRef")
                cb_selectAD.Checked = condition.Contains("cb_selectAD")
                cb_selectAT.Checked = condition.Contains("cb_selectAT")
                cb_selectBody.Checked = condition.Contains("cb_selectBody")
                cb_selectFM.Checked = condition.Contains("cb_selectFM")
            End If
        End If
    End Sub

    Public Sub provisionEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Binds an empty table so the grid has its columns before the first check.
        Dim dt_ErrorList As New DataTable
        SetGridColumn(dt_ErrorList)

        '모든 폼 초기화(스킨 적용을 위한 작업)

        LawUtilCom.LawFormInit(Me.Controls)
    End Sub
    ''' <summary>
    ''' Adds the fixed column layout only to a table with no rows. A table that already holds rows
    ''' is left, and not bound, as it is. btn_check_Click later finds the grid's table by position,
    ''' and col_order is column 0.
    ''' </summary>
    Private Sub SetGridColumn(ByVal dt_ErrorList As DataTable)
        If dt_ErrorList.Rows.Count > 0 Then
            Return
        End If
        dt_ErrorList.Columns.Add("col_order", GetType(Integer))
        dt_ErrorList.Columns.Add("col_checkProcessType", GetType(String))
        dt_ErrorList.Columns.Add("col_errorType", GetType(String))
        dt_ErrorList.Columns.Add("col_indexDesc", GetType(String))
        dt_ErrorList.Columns.Add("col_errorDesc", GetType(String))
        dt_ErrorList.Columns.Add("col_etcView", GetType(String))
        dt_ErrorList.Columns.Add("col_index", GetType(Integer))
        dt_ErrorList.Columns.Add("col_list", GetType(Integer))
        dt_ErrorList.Columns.Add("col_para", GetType(Integer))
        dt_ErrorList.Columns.Add("col_pos", GetType(Integer))
        dt_ErrorList.Columns.Add("col_length", GetType(String))
        dt_ErrorList.Columns.Add("col_viewType", GetType(Integer))
        dt_ErrorList.Columns.Add("col_linkUrl", GetType(String))
        dt_ErrorList.Columns.Add("col_hasError", GetType(String))

        grd_checkErrorList.DataSource = dt_ErrorList
    End Sub

    Private Sub btn_check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_check.Click
        ' Reads the workspace from the parent frmMain, so the control must be hosted in that form.
        workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceDataList
        ' Runs before any check reads workspace data. gv_atFmAttachList is also taken before
        ' process starts.
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()
        gv_atFmAttachList = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.attachment, Nothing).GetLawDataList()
        errorList_IndexOrder.Clear()
        errorList_blank.Clear()
        errorList_joContext.Clear()
        errorList_reference.Clear()
        errorList_reference_all.Clear()
        errorList_abbrWords.Clear()
        errorList_titleOrder.Clear()
        ' Counts three groups: numbering or spacing, any section selected, abbreviations or title
        ' order. If all three are off, process is skipped, but the grid is still cleared and
        ' rebuilt from the emptied lists.
        procTotalStep = 0

        If cb_checkIndexOrder.Checked Or cb_checkBlank.Checked Then
            procTotalStep += 1
        End If
        If cb_selectBody.Checked Or cb_selectAT.Checked Or cb_selectFM.Checked Or cb_selectAD.Checked Then
            procTotalStep += 1
        End If
        If cb_checkAbbrWords.Checked Or cb_checkTitleOrder.Checked Then
            procTotalStep += 1
        End If

        If procTotalStep > 0 Then
            ' If process or the thread start throws, the loading dialog is closed before the
            ' exception goes on.
            Try
                If LawEditorProgramInfo.isPossibletoUseThread() = False Then
                    process()
                Else
                    Dim workThread = New ThreadHelper(Me.ParentForm, AddressOf process)
                    workThread.IsThreadWait = True
                    workThread.AnalyzerWorkStart()
                End If
            Catch
                LoadingHelper.LoadingClose()
                Throw
            End Try
        End If

        ' Reuses the table bound by the Load handler or by a previous run, so the column layout
        ' stays the same and only the rows are cleared.
        Dim dt_ErrorList As DataTable = DirectCast(grd_checkErrorList.DataSource, DataTable)
        dt_ErrorList.Clear()

        Dim cnt_error As Integer = 0
        ' Each addErrorList result is added to cnt_error, which is shown in the summary and the
        ' final message.
        cnt_error += addErrorList(dt_ErrorList, errorList_IndexOrder)
        cnt_error += addErrorList(dt_ErrorList, errorList_blank)
        cnt_error += addErrorList(dt_ErrorList, errorList_joContext)
        cnt_error += addErrorList(dt_ErrorList, errorList_abbrWords)
        cnt_error += addErrorList(dt_ErrorList, errorList_titleOrder)

        ' Snapshots the non-reference findings before the reference findings are added. The
        ' visible table then gets errorList_reference, while the copy gets
        ' errorList_reference_all. The second count is discarded, so cnt_error covers only what
        ' the grid shows.
        gv_checkErrorList_all = dt_ErrorList.Copy()

        cnt_error += addErrorList(dt_ErrorList, errorList_reference)
        grd_checkErrorList.DataSource = dt_ErrorList

        addErrorList(gv_checkErrorList_all, errorList_reference_all)

        ' For example, 12 rows with 3 errors gives "전체:12, 오류:3". With no errors the text is just
        ' "전체:12".
        Dim desc As String = ""
        desc += "전체:" & dt_ErrorList.Rows.Count
        If cnt_error > 0 Then
            desc += ", 오류:" & cnt_error
        End If
        lbl_resultListDesc.Text = String.Format("조문 검사 결과 ({0})", desc)

        ' Renumbers col_order (Item 0) from 1 in final row order, with the reference rows last.
        For i As Integer = 0 To dt_ErrorList.Rows.Count - 1
            Dim dr As DataRow = dt_ErrorList.Rows(i)
            dr.Item(0) = i + 1

        Next
        grd_checkErrorList.DataSource = dt_ErrorList

        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
            ' Builds ",name" pieces for each ticked box. The VisibleChanged handler reads them
            ' back with Contains, so every name written here must stay distinct from the others as
            ' a substring.
            Dim condition As String = ""
            If cb_checkAbbrWords.Checked Then
                condition += ",cb_checkAbbrWords"
            End If
            If cb_checkBlank.Checked Then
                condition += ",cb_checkBlank"
            End If
            If cb_checkHangBlank.Checked Then
                condition += ",cb_checkHangBlank"
            End If
            If cb_checkIndexOrder.Checked Then
                condition += ",cb_checkIndexOrder "
            End If
            If cb_checkReferences.Checked Then
                condition += ",cb_checkReferences "
            End If
            If cb_checkTitleOrder.Checked Then
                condition += ",cb_checkTitleOrder "
            End If
            If cb_IncNormalBodyRef.Checked Then
                condition += ",cb_IncNormalBodyRef"
            End If
            If cb_IncNormalOtherLawRef.Checked Then
                condition += ",cb_IncNormalOtherLawRef"
            End If
            If cb_selectAD.Checked Then
                condition += ",cb_selectAD"
            End If
            If cb_selectAT.Checked Then
                condition += ",cb_selectAT"
            End If
            If cb_selectBody.Checked Then
                condition += ",cb_selectBody"
            End If
            If cb_selectFM.Checked Then
                condition += ",cb_selectFM"
            End If
            workspaceDataList.LawViewMainLawDataList.modifiedContensCheckCondition = condition
            workspaceDataList.LawViewMainLawDataList.modifiedContensCheckDesc = desc
            workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult = dt_ErrorList
            workspaceDataList.LawViewMainLawDataList.modifiedContensCheckResult_all = gv_checkErrorList_all
        End If
        ' Closes the dialog that process opened. The message box appears only after that, and only
        ' when cnt_error is above 0.
        LoadingHelper.LoadingClose()
        If cnt_error > 0 Then
            MessageBox.Show(DirectCast(Me.ParentForm, frmMain), cnt_error & "개의 오류가 검출되었습니다.", "조문 검사 결과")
        End If
    End Sub

    ''' <summary>
    ''' Does all parsing and checking. It can run on a worker thread, yet it reads the checkbox
    ''' states and calls back into the parent form.
    ''' </summary>
    Sub process()
        LoadingHelper.NowLoading("조문 검사", "조문 검사를 진행합니다.", True, True)
        LoadingHelper.ProgressBarPerformStepAddFirst(2, "")

        ' Remembers the tab in view so the editor can return to it after the checks.
        Dim viewType As LawViewType = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType
        ' Rebuilt for the progress bar: one step per ticked check, plus one each for body and
        ' addenda parsing when at least one check is ticked. For example, numbering, spacing and
        ' body give 3, and the bar is set to 4 steps.
        procTotalStep = 0

        '본문내용 분석
        If cb_checkIndexOrder.Checked Then
            procTotalStep += 1
        End If
        If cb_checkBlank.Checked Then
            procTotalStep += 1
        End If
        If cb_checkReferences.Checked Then
            procTotalStep += 1
        End If
        If cb_checkTitleOrder.Checked Then
            procTotalStep += 1
        End If
        If cb_checkAbbrWords.Checked Then
            procTotalStep += 1
        End If

        '부칙내용분석
        If cb_selectBody.Checked And procTotalStep > 0 Then
            procTotalStep += 1
        End If
        If cb_selectAD.Checked And procTotalStep > 0 Then
            procTotalStep += 1
        End If

        Dim nowStep As Integer = 0
        LoadingHelper.ProgressBarInitFirst(0, 100, procTotalStep + 1)
        ' The body is parsed only when at least one check is ticked. The attachment and form
        ' sections are never parsed here.
        If cb_selectBody.Checked And procTotalStep > 0 Then

            LoadingHelper.ProgressBarPerformStepFirst("[본문내용 분석] 본문내용을 분석하고 있습니다.")
            Dim hwpLaw_stmp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.bodyJo, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.orgData).HwpData
            Dim tmpHwp As New FrameWork.HwpControl.LEHwpEdit
            Try
                ' Loads a throwaway editor so hyperlinks and underlining can be stripped before
                ' parsing.
                tmpHwp.UtilHwp.SetData(hwpLaw_stmp, False)
                tmpHwp.UtilHwp.removeAllHyperlink()
                tmpHwp.UtilHwp.SelectAll()
                tmpHwp.UtilHwp.setUnderLine(False, "", False)
                tmpHwp.UtilHwp.Cancel()
                ' Only the parse below gets the cleaned body; the stored body keeps its hyperlinks
                ' and underlining.
                hwpLaw_stmp = tmpHwp.UtilHwp.GetData(False)
            Catch ex As Exception

            Finally
                tmpHwp.Dispose()
            End Try

            ' Parses the body with the orgData type into revCoreData, where the checks read it.
            revCoreData.getDocumentParser(LawWorkDetType.orgData, LawViewType.bodyJo, True).toObject(hwpLaw_stmp, True, False)

            nowStep += 1
        End If

        If cb_selectAD.Checked And procTotalStep > 0 Then

            LoadingHelper.ProgressBarPerformStepFirst("[부칙내용 분석] 부칙내용을 분석하고 있습니다.")
            ' The addenda are parsed as stored, without the cleaning pass the body gets.
            Dim hwpLaw_stmp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.addenda, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.orgData).HwpData
            revCoreData.getDocumentParser(LawWorkDetType.orgData, LawViewType.addenda, True).toObject(hwpLaw_stmp, True, False)
            nowStep += 1
        End If

        loadingHeaderDesc = ""
        ' The checks run in a fixed order (numbering, spacing, abbreviations, title order,
        ' references) whatever order the boxes were ticked in. Each one resets the second progress
        ' bar afterwards.
        If cb_checkIndexOrder.Checked Then
            loadingHeaderDesc = "[번호검사]"
            LoadingHelper.ProgressBarPerformStepFirst(loadingHeaderDesc & " 번호검사를 진행합니다.")

            번호검사()

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            nowStep += 1
        End If
        If cb_checkBlank.Checked Then
            loadingHeaderDesc = "[띄어쓰기]"
            LoadingHelper.ProgressBarPerformStepFirst(loadingHeaderDesc & " 띄어쓰기를 진행합니다.")

            띄어쓰기()

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            nowStep += 1
        End If
        If cb_checkAbbrWords.Checked Then
            loadingHeaderDesc = "[단축용어 검사]"
            LoadingHelper.ProgressBarPerformStepFirst(loadingHeaderDesc & " 단축용어 검사를 진행합니다.")

            단축용어()

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            nowStep += 1
        End If
        If cb_checkTitleOrder.Checked Then
            loadingHeaderDesc = "[제목순서 검사]"
            LoadingHelper.ProgressBarPerformStepFirst(loadingHeaderDesc & " 제목순서 검사를 진행합니다.")

            제목순서()

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            nowStep += 1
        End If

        If cb_checkReferences.Checked Then
            loadingHeaderDesc = "[인용조문 검사]"
            LoadingHelper.ProgressBarPerformStepFirst(loadingHeaderDesc & " 인용조문 검사를 진행합니다.")

            인용조문참조()

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            nowStep += 1
            ' Only the reference check adds an extra step to the first bar.
            LoadingHelper.ProgressBarPerformStepAddFirst(1, "")
        End If

        ' Returns to the tab noted at the start and refreshes every editor, since the parses and
        ' checks ran against the workspace data.
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(viewType)
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)
    End Sub
    Private Sub 번호검사()
        ' Starts at 1 so the divisor is never zero, then adds 1 per selected section. Attachments
        ' and forms count only when their lists have entries. For example, body and addenda give
        ' 3, so the steps read 0, 33.3 and 66.7 percent.
        Dim BodyAndAttachTotalCnt As Integer = 1
        If cb_selectBody.Checked Then
            BodyAndAttachTotalCnt += 1
        End If
        If cb_selectAD.Checked Then
            BodyAndAttachTotalCnt += 1
        End If
        If cb_selectAT.Checked And workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.attachment, Nothing).GetLawDataList().Count > 0 Then
            BodyAndAttachTotalCnt += 1
        End If
        If cb_selectFM.Checked And workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.formFile, Nothing).GetLawDataList().Count > 0 Then
            BodyAndAttachTotalCnt += 1
        End If

        Dim nowStep As Integer = 0
        Try
            ' Gives the parsed data the view type currently on screen before any numbering check
            ' runs.
            revCoreData.m_view_type = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType
            ' A new list is made rather than the old one cleared, so findings from an earlier run
            ' cannot carry over.
            errorList_IndexOrder = New List(Of ErrorCollectData)
            Dim desc As String = "작성된 조/항/호/목의 번호의 순서 및 누락, 중복 등을 검사하고 있습니다."

            If cb_selectBody.Checked Then
                LoadingHelper.ProgressBarPerformStep((100 * nowStep) / BodyAndAttachTotalCnt, loadingHeaderDesc & " 본문에 " & desc)
                loadingHeaderDesc &= " 본문 "
                ' The body part also runs fnCheckJoContext, the content check, which happens only
                ' when the body is selected.
                errorList_IndexOrder.AddRange(fnCheckIndexOrder(LawViewType.bodyJo))
                nowStep += 1
                LoadingHelper.ProgressBarPerformStep((100 * nowStep) / BodyAndAttachTotalCnt, loadingHeaderDesc & " 작성된 내용의 오류를 검사하고 있습니다.")
                fnCheckJoContext()
                nowStep += 1
            End If
            If cb_selectAD.Checked Then
                ' Here the check runs before the progress message, unlike the other sections.
                errorList_IndexOrder.AddRange(fnCheckIndexOrder(LawViewType.addenda))
                LoadingHelper.ProgressBarPerformStep((100 * nowStep) / BodyAndAttachTotalCnt, loadingHeaderDesc & " 부칙에 " & desc)
                nowStep += 1
            End If
            If cb_selectAT.Checked AndAlso workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.attachment, Nothing).GetLawDataList().Count > 0 Then
                LoadingHelper.ProgressBarPerformStep((100 * nowStep) / BodyAndAttachTotalCnt, loadingHeaderDesc & " 별표에 " & desc)
                errorList_IndexOrder.AddRange(fnCheckIndexOrder(LawViewType.attachment))

                LoadingHelper.ProgressBarPerformStepAdd((100 * nowStep) / BodyAndAttachTotalCnt, "")
                nowStep += 1
            End If
            If cb_selectFM.Checked AndAlso workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.formFile, Nothing).GetLawDataList().Count > 0 Then
                LoadingHelper.ProgressBarPerformStep((100 * nowStep) / BodyAndAttachTotalCnt, loadingHeaderDesc & " 별지서식에 " & desc)
                errorList_IndexOrder.AddRange(fnCheckIndexOrder(LawViewType.formFile))
                nowStep += 1
            End If
            ' Sets a fixed 95 percent whatever the section count.
            LoadingHelper.ProgressBarPerformStep(95, "번호검사를 마무리하고 있습니다.")


        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub


End Class
