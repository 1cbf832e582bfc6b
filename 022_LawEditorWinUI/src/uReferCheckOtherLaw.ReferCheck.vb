' Checks the references that a selected law makes to other laws and shows each one as a row in a
' grid. selectLaw records the chosen law's identifiers and clears the grid. The find button
' validates the choice and runs referCheck, either directly or through a ThreadHelper worker.
' referCheck resets shared buffers and runs each checked section in a fixed order, collecting rows
' in a detached copy of the grid table that is merged into the bound table on the UI thread at the
' end. selectBody fetches and parses the body text, finds references to other laws, applies
' hyperlinks, checks the referenced articles and writes one row per reference, while LoadingHelper
' shows progress with each section taking its own slice of the bar.
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports System.Threading
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com
Imports LawEditor.Util.Analyzer

Partial Public Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl

#Region "Global Variable"

    ''' <summary>
    ''' Workspace data handed to RevCoreData and FileServerLoadUtil on every check run.
    ''' </summary>
    Private workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList

    ''' <summary>
    ''' Parsed body parts of the last run; created on first use, cleared at the start of each
    ''' referCheck, then replaced in selectBody by the part list held in RevCoreData.
    ''' </summary>
    Dim gv_bodyPartList As List(Of LawEditor.Biz.Structure.LawPart)
    ''' <summary>
    ''' Part list for the AD section; created lazily and cleared by referCheck in the same way as
    ''' gv_bodyPartList.
    ''' </summary>
    Dim gv_adPartList As List(Of LawEditor.Biz.Structure.LawPart)


#End Region

#Region "Control Method"
    ''' <summary>
    ''' Builds the eight-column schema of the result grid. Column order matters because selectBody
    ''' fills rows by position, row(0) to row(7), so inserting or reordering a column here shifts
    ''' every value. referCheck also clones this table, so the schema must be bound before a check
    ''' runs. col_url has no caption and holds the link address built for each reference.
    ''' </summary>
    Private Sub SetGridColumn()
        Dim dtTable As New DataTable()
        Dim dclId As DataColumn

        dclId = New DataColumn()
        dclId.ColumnName = "col_targetType"
        dclId.Caption = "대상"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_targetIndex"
        dclId.Caption = "대상조문"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_referLaw"
        dclId.Caption = "참조법령명"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_referIndex"
        dclId.Caption = "참조조문"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_ox"
        dclId.Caption = "OX"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_isMoved"
        dclId.Caption = "이동"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_url"
        dtTable.Columns.Add(dclId)

        dclId = New DataColumn()
        dclId.ColumnName = "col_jo_index"
        dclId.Caption = "조인덱스"
        dtTable.Columns.Add(dclId)

        '참조법령 탐색결과 Grid 설정
        grd_referList.DataSource = dtTable
    End Sub

    ''' <summary>
    ''' Refills the sub-type combo whenever the law type changes. Index 0 gets a fixed list: a
    ''' blank-code entry for all types plus codes 001 to 004. Index 1 takes its entries from
    ''' frmMain.gv_admrulTypeList, keyed by code. Any other index gets a blank entry plus 011 and
    ''' 012, but only when frmMain.gv_OrdingOrgList has entries. When frmMain or the needed list is
    ''' absent, the combo stays empty.
    ''' </summary>
    Private Sub cb_lawType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged
        Try
            cb_LawSubType.Properties.Items.Clear()

            Select Case cb_LawType.SelectedIndex
                ' SelectedIndex is compared with the strings "0" and "1", which VB converts, so
                ' this case covers indexes 0 and 1.
                Case "0", "1"
                    If Me.cb_LawType.SelectedIndex = 0 Then
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("", "    [ 전체 ]"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("001", "법률"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("002", "대통령령"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("003", "총리령/부령"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("004", "헌법기관규칙"))
                    Else
                        If Not Me.frmMain Is Nothing AndAlso Not Me.frmMain.gv_admrulTypeList Is Nothing AndAlso Me.frmMain.gv_admrulTypeList.Count > 0 Then
                            cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("", "    [ 구분 ]"))
                            For Each tmpKey As String In Me.frmMain.gv_admrulTypeList.Keys
                                cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(tmpKey, Me.frmMain.gv_admrulTypeList(tmpKey)))
                            Next
                        End If
                    End If
                Case Else               '자치법규
                    If Not Me.frmMain Is Nothing AndAlso Not Me.frmMain.gv_OrdingOrgList Is Nothing AndAlso Me.frmMain.gv_OrdingOrgList.Count > 0 Then
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("", "    [ 구분 ]"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("011", "조례"))
                        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("012", "규칙"))
                    End If
            End Select

            ' Selecting the first entry makes the blank-code entry the default, so a new law type
            ' starts with no sub-type filter.
            cb_LawSubType.SelectedIndex = 0
        Catch exp As ThreadAbortException
        Catch exp As ThreadInterruptedException
        Catch exp As Exception
            ' Abort and interrupt exceptions are dropped silently by the catches above; only other
            ' failures reach this alert.
            LawEditor.FrameWork.Com.MessageHelper.openMessageBox(LawEditor.FrameWork.Com.ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen law's identifiers in the select_ fields that btn_findRefer_Click and
    ''' selectBody read, and empties the grid. The law type must be set before the sub-type:
    ''' assigning cb_LawType.SelectedIndex fires cb_lawType_SelectedIndexChanged, which clears and
    ''' refills the sub-type list, so the reverse order would lose the sub-type.
    ''' </summary>
    Public Sub selectLaw(ByVal pLawType As Integer, ByVal pLawSubType As Integer, ByVal pLawName As String, ByVal anc_info As String, ByVal ls_id As String, ByVal lsi_seq As String, ByVal anc_yd As String, ByVal allRev_yd As String, ByVal ef_yd As String)
        Me.pnl_findRefer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.cb_LawType.SelectedIndex = pLawType
        Me.cb_LawSubType.SelectedIndex = pLawSubType
        Me.txt_lawName.Text = pLawName
        ' The default save name wraps the law name in 「」 and appends a fixed suffix, for example
        ' 「X」 인용법령 및 참조 내용.
        Me.defaultFileName = "「" & pLawName & "」 " & "인용법령 및 참조 내용"
        Me.saveFD.FileName = Me.defaultFileName

        Me.select_law_name = pLawName
        Me.select_ls_id = ls_id
        Me.select_lsi_seq = lsi_seq
        Me.select_anc_yd = anc_yd
        Me.select_allRev_yd = allRev_yd
        Me.select_ef_yd = ef_yd
        Me.select_anc_info = anc_info

        ' Assumes SetGridColumn has already bound a DataTable; rows are removed but columns are
        ' kept, so the next check can clone the schema.
        Dim dt As DataTable = Me.grd_referList.DataSource
        dt.Rows.Clear()
        Me.grd_referList.DataSource = dt
    End Sub

    ''' <summary>
    ''' Requires a selected law (non-blank select_ls_id) and at least one of the four section boxes
    ''' checked. The button stays disabled while the check runs and is re-enabled in Finally, which
    ''' also closes the loading dialog whichever path ran.
    ''' </summary>
    Private Sub btn_findRefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findRefer.Click
        If select_ls_id.Trim = "" Then
            MessageBox.Show("법령을 선택하세요", "법령안편집기")
            Return
        End If

        If cb_selectBody.Checked = False And cb_selectAD.Checked = False And cb_selectAT.Checked = False And cb_selectFM.Checked = False Then
            MessageBox.Show("검색대상을 선택하세요", "법령안편집기")
            Return
        End If

        Try
            Me.btn_findRefer.Enabled = False

            ' When threads are not allowed, the check runs on the UI thread; otherwise it runs
            ' through ThreadHelper, which is why referCheck marshals its grid changes with Invoke.
            If LawEditorProgramInfo.isPossibletoUseThread() = False Then
                referCheck()
            Else
                Dim workThread As New ThreadHelper(parentForm, AddressOf referCheck)
                workThread.IsThreadWait = True
                workThread.AnalyzerWorkStart()
            End If
        Catch exp As Exception

        Finally
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
            Me.btn_findRefer.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs a full check. allCount counts the checked sections and currentIndex gives each section
    ''' its position, so a section's progress spans currentIndex*100/allCount to
    ''' (currentIndex+1)*100/allCount; with body and AT checked, body covers 0 to 50 and AT covers
    ''' 50 to 100. Rows are gathered in resultDt, a schema-only clone of the grid table, so the grid
    ''' changes only twice: once when cleared at the start and once when merged at the end.
    ''' </summary>
    Private Sub referCheck()
        Try
            Dim gt As DGSetTotList = New DGSetTotList(AddressOf Me.SetTotList)

            Dim allCount As Integer = 0
            Dim currentIndex As Integer = 0
            If Me.cb_selectBody.Checked = True Then
                allCount += 1
            End If
            If Me.cb_selectAD.Checked = True Then
                allCount += 1
            End If
            If Me.cb_selectAT.Checked = True Then
                allCount += 1
            End If
            If Me.cb_selectFM.Checked = True Then
                allCount += 1
            End If

            Dim rcd As New RevCoreData(workspaceDataList)

            LawEditor.FrameWork.Com.LoadingHelper.NowLoading("인용조문참조검사 연결정보", "법령내 인용중인 참조법령 연결정보를 분석중입니다.")
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(3, "인용조문참조검사를 진행합니다.")

            Dim boundDt As DataTable = Me.grd_referList.DataSource
            ' If the grid was never bound, the method stops here; Finally still closes the loading
            ' dialog opened above.
            If boundDt Is Nothing Then
                Exit Sub
            End If
            Dim resultDt As DataTable = boundDt.Clone()

            ' Buffers shared with the section methods are reset, so a second run never mixes in
            ' text or parts from the previous law.
            Me.gv_bodyHwpData = ""
            Me.gv_adHwpData = ""
            If Me.gv_bodyPartList Is Nothing Then
                Me.gv_bodyPartList = New List(Of LawEditor.Biz.Structure.LawPart)()
            End If
            If Me.gv_adPartList Is Nothing Then
                Me.gv_adPartList = New List(Of LawEditor.Biz.Structure.LawPart)()
            End If
            If Me.gv_atHwpDataList Is Nothing Then
                Me.gv_atHwpDataList = New List(Of String)()
            End If
            If Me.gv_fmHwpDataList Is Nothing Then
                Me.gv_fmHwpDataList = New List(Of String)()
            End If
            Me.gv_bodyPartList.Clear()
            Me.gv_adPartList.Clear()
            Me.gv_atHwpDataList.Clear()
            Me.gv_fmHwpDataList.Clear()

            ' The bound table is touched only through requestForm_gv.Invoke because this method
            ' may be running on a worker thread.
            Me.requestForm_gv.Invoke(New System.Windows.Forms.MethodInvoker(Sub() boundDt.Rows.Clear()))

            ' The AT/FM info list is fetched once for both sections, keyed by the selected law's
            ' ls_id, lsi_seq and ef_yd.
            If Me.cb_selectAT.Checked = True Or Me.cb_selectFM.Checked = True Then
                Dim fileServerLoadUtil As FileServerLoadUtil = New FileServerLoadUtil(workspaceDataList)
                Me.gv_atfmInfoList = fileServerLoadUtil.GetAtFmInfoList(select_ls_id, select_lsi_seq, select_ef_yd)
            End If

            ' Sections run in the order body, AD, AT, FM, and currentIndex advances only for
            ' sections that run, so unchecked sections take no share of the bar.
            If Me.cb_selectBody.Checked = True Then
                selectBody(rcd, resultDt, allCount, currentIndex)
                currentIndex += 1
            End If

            If Me.cb_selectAD.Checked = True Then
                selectAd(rcd, resultDt, allCount, currentIndex)
                currentIndex += 1
            End If

            If Me.cb_selectAT.Checked = True Then
                ' The same method serves both AT and FM; the "Y" or "N" argument tells them apart.
                selectATFM(rcd, "Y", resultDt, allCount, currentIndex)
                currentIndex += 1
            End If

            If Me.cb_selectFM.Checked = True Then
                selectATFM(rcd, "N", resultDt, allCount, currentIndex)
                currentIndex += 1
            End If

            ' Merge appends the collected rows to the bound table on the UI thread; both tables
            ' share one schema, so the columns line up.
            Me.requestForm_gv.Invoke(New System.Windows.Forms.MethodInvoker(Sub() boundDt.Merge(resultDt)))

            ' BeginInvoke queues the count label update without waiting; the value passed is the
            ' number of result rows.
            Me.requestForm_gv.BeginInvoke(gt, resultDt.Rows.Count)

            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(97)
        Catch exp As ThreadAbortException
        Catch exp As ThreadInterruptedException
        Catch exp As Exception
            ' Unexpected errors are shown with the full exception text; Finally closes the loading
            ' dialog in every case.
            LawEditor.FrameWork.Com.MessageHelper.openMessageBox(exp.ToString())
        Finally
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the body section. It gets the styled body text, parses it into parts, collects
    ''' references, keeps only those to other laws, applies hyperlinks into gv_bodyHwpData, checks
    ''' the referenced articles, then adds one row per reference to gt_dataTable. Errors are only
    ''' logged, so referCheck moves on to the next section and any rows added before the failure
    ''' stay in the table.
    ''' </summary>
    Public Sub selectBody(ByVal revCoreData As RevCoreData, ByVal gt_dataTable As DataTable, ByVal totalIndexCount As Integer, ByVal currentIndex As Integer)
        ' The checker's own law (getReferList's THIS) is the law searched, not the draft open in the main window.
        Dim referenceChecker As ReferenceContentsChecker = New ReferenceContentsChecker(New LawViewMainLawData With {.LawName = select_law_name}, FrameWork.Com.LawViewType.View)

        Dim lawWorkDet As String

        ' VB "/" divides as floating point and the Integer assignment rounds: with a total of 3
        ' and currentIndex 1, up is 33 and down is 67. currentpercentAtoB scales the step offsets
        ' below; with one section (total 1, index 0) it is 1.0, so the steps fall at 5, 20, 30, 45
        ' and so on up to 75, then finish at 100.
        Dim currentPercentUp As Integer = (currentIndex * 100) / totalIndexCount
        Dim currentPercentDown As Integer = ((currentIndex + 1) * 100) / totalIndexCount
        Dim currentpercentAtoB As Double = (currentIndex + 1) / totalIndexCount

        Try
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 5, "")

            ' The law type for the file server follows cb_LawType: index 1 maps to 대통령령, index 2
            ' to 자치법규, and anything else to 법률.
            Dim my_law_type As LawEditor.FrameWork.Com.LawTopType = FrameWork.Com.LawTopType.법률
            If Me.cb_LawType.SelectedIndex = 1 Then
                my_law_type = FrameWork.Com.LawTopType.대통령령
            ElseIf Me.cb_LawType.SelectedIndex = 2 Then
                my_law_type = FrameWork.Com.LawTopType.자치법규
            End If
            ' A label such as "[1/2 본문]" is put before each progress message of this section.
            lawWorkDet = "[" & currentIndex + 1 & "/" & totalIndexCount & " 본문]"

            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 20 * currentpercentAtoB, lawWorkDet & " " & "서버에서 파일을 가져오고 있습니다.")

            ' Styled HWP text is fetched from the file server for the current-law work type; an
            ' empty result triggers the fallback below.
            Me.gv_bodyHwpData = FileServerLoadUtil.downloadStyledHwpFromServer(my_law_type, Me.select_ls_id, Me.select_lsi_seq, Me.select_ef_yd, LawMainDataWorkType.현행법령)

            ' The fallback downloads the law from the DRF service at LINK_LAW_GO_KR and turns it
            ' into styled text with KlawDocParser. Type 1 queries target admrul by ID, type 2
            ' queries target ordin by MST, and other types query eflawdown by MST and effective
            ' date.
            If Me.gv_bodyHwpData.Length = 0 Then
                Dim xmlString As String = ""

                If cb_LawType.SelectedIndex = 1 Then
                    Dim lawUrlString As String = ProductData.LINK_LAW_GO_KR & "/DRF/lawService.do?OC=YOUR_OC_ID&target=admrul&ID=" + Me.select_lsi_seq & "&type=XML"
                    Dim lawFilePath As String = LawEditor.FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(lawUrlString, , True)
                    xmlString = LawEditor.FrameWork.Com.UtilContents.XmlToString(lawFilePath)
                ElseIf cb_LawType.SelectedIndex = 2 Then
                    Dim lawUrlString As String = ProductData.LINK_LAW_GO_KR & "/DRF/lawService.do?OC=YOUR_OC_ID&target=ordin&MST=" + Me.select_lsi_seq & "&type=XML"
                    Dim lawFilePath As String = LawEditor.FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(lawUrlString, , True)
                    xmlString = LawEditor.FrameWork.Com.UtilContents.XmlToString(lawFilePath)
                Else
                    Dim lawUrlString As String = ProductData.LINK_LAW_GO_KR & "/DRF/lawService.do?OC=YOUR_OC_ID&target=eflawdown&MST=" & Me.select_lsi_seq & "&efYd=" & Me.select_ef_yd
                    ' Only this branch passes a second argument to HttpKlawFileDownLoad, a path
                    ' built from ls_id, lsi_seq and ef_yd joined by underscores.
                    Dim lawSeqString As String = "/lsi/BODY/" & Me.select_ls_id & "_" & _
                                Me.select_lsi_seq & "_" & _
                                Me.select_ef_yd
                    Dim lawFilePath As String = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(lawUrlString, lawSeqString, True)

                    ' The downloaded file may be XML or HWP and is read accordingly; any other
                    ' extension leaves xmlString empty.
                    Dim fileExtension As String = System.IO.Path.GetExtension(lawFilePath)
                    If fileExtension = ".xml" Then
                        xmlString = LawEditor.FrameWork.Com.UtilContents.XmlToString(lawFilePath)
                    ElseIf fileExtension = ".hwp" Then
                        xmlString = UtilHwpCtrl.getHwpData(lawFilePath)
                    End If
                End If

                Dim klawParser As New KlawDocParser(revCoreData, _
                                                    LawEditor.FrameWork.Com.LawWorkDetType.syncAll, _
                                                    LawEditor.FrameWork.Com.LawViewType.View, _
                                                    LawEditor.FrameWork.Com.OutDocumentType.hwp, 0, 100)

                klawParser.parseDocument(xmlString)
                ' The parser's styled output has the same form as the server download, so the
                ' later steps work the same whichever path supplied the text.
                Me.gv_bodyHwpData = klawParser.m_style_hwpd_mod
            End If
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 30 * currentpercentAtoB, lawWorkDet & " " & "문서를 분석하고 있습니다.")

            ' Parses the body text into RevCoreData; its m_body_ctxt_data part list is then kept
            ' in gv_bodyPartList and passed to the reference search.
            revCoreData.getDocumentParser(FrameWork.Com.LawWorkDetType.syncBody, FrameWork.Com.LawViewType.View, True).toObject(Me.gv_bodyHwpData, False, True)

            Me.gv_bodyPartList = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 45 * currentpercentAtoB, lawWorkDet & " " & "인용중인 조문을 분석하고 있습니다.")

            Dim orgin_list As New List(Of LawEditor.FrameWork.Com.IndexReferData)()
            ' getReferContentsList fills orgin_list; each sub-step gets a start and end progress
            ' value inside this section's slice, here 46 to 49 scaled by currentpercentAtoB.
            referenceChecker.getReferContentsList(orgin_list, select_law_name, revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, Nothing, currentPercentUp + 46 * currentpercentAtoB, currentPercentUp + 49 * currentpercentAtoB)

            ' Only references of type fromOtherLaw are kept for linking, checking and the grid.
            Dim orgin_list_refernces As List(Of LawEditor.FrameWork.Com.IndexReferData) = referenceChecker.getReferList(orgin_list, LawEditor.FrameWork.Com.IndexReferData.ReferLawType.fromOtherLaw)

            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 50 * currentpercentAtoB, lawWorkDet & " " & "하이퍼링크를 적용하고 있습니다.")

            ' Hyperlinks are written into gv_bodyHwpData, using the law top-type description from
            ' the workspace and the skip-blank-name checkbox.
            referenceChecker.setOtherLawHyperLink(orgin_list_refernces, FrameWork.Com.UtilContents.getLawTopTypeDesc(revCoreData.workspaceDataList.LawViewMainLawDataList.LawTopType), select_law_name, False, cb_selectSkipBlankLawName.Checked, Me.gv_bodyHwpData, currentPercentUp + 51 * currentpercentAtoB, currentPercentUp + 59 * currentpercentAtoB)

            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentUp + 60 * currentpercentAtoB, lawWorkDet & " " & "참조 중인 다른 법령을 검사하고 있습니다.")
            ' The loop below reads has_error and is_moved on each reference after this check.
            referenceChecker.checkOtherLawIndexError(orgin_list_refernces, True, currentPercentUp + 61 * currentpercentAtoB, currentPercentUp + 75 * currentpercentAtoB)


            For Each data As LawEditor.FrameWork.Com.IndexReferData In orgin_list_refernces
                ' References whose law_name equals the selected law are skipped, so the grid lists
                ' other laws only.
                If data.law_name = select_law_name Then
                    Continue For
                End If

                Dim row As DataRow = gt_dataTable.NewRow()

                Dim row_no As String = ""
                ' The link address is LINK_LAW_GO_KR followed by /법령/, the original law name and a
                ' trailing slash; it goes into the caption-less col_url.
                Dim refer_url As String = String.Format(LawEditor.FrameWork.Com.ProductData.LINK_LAW_GO_KR & "/{0}/{1}/", "법령", data.law_name_ori)

                ' row_no is the first item parsed from request_index, trimmed; it stays empty when
                ' parsing yields nothing.
                If Me.gv_bodyPartList Is Nothing = False Then
                    Dim parsedRequestItem As List(Of String) = New List(Of String)()
                    Dim parsedRequestPartType As List(Of LawEditor.FrameWork.Com.LawPartType) = New List(Of LawEditor.FrameWork.Com.LawPartType)()
                    LawEditor.Biz.Structure.IndexParser.PARSE_ITEM_FROM_ROW(data.request_index, parsedRequestItem, parsedRequestPartType)
                    If Not parsedRequestItem Is Nothing AndAlso parsedRequestItem.Count > 0 Then
                        row_no = parsedRequestItem(0).Trim()
                    End If
                End If

                ' The displayed name is law_name, falling back to law_name_ori when law_name is
                ' blank.
                Dim law_name As String = data.law_name_ori

                If data.law_name.Trim().Length > 0 Then
                    law_name = data.law_name
                End If

                ' Positions follow SetGridColumn: section, target article, law name, referenced
                ' article, OX mark, moved status, URL, article index.
                row(0) = "본문"
                row(1) = data.request_index
                row(2) = law_name
                row(3) = data.refer_index
                If data.has_error Then
                    row(4) = "Χ"
                Else
                    row(4) = "○"
                End If

                ' Moved references are marked 확인필요 and raised to 검토필수 when isPlanDate holds for
                ' the base date and rev_hist_ymd. The base date is req_hist_ymd, or
                ' select_allRev_yd when that is blank.
                If data.is_moved Then
                    row(5) = "확인필요"

                    Dim base_date As String = data.req_hist_ymd
                    If base_date Is Nothing OrElse base_date.Trim.Length = 0 Then
                        base_date = Me.select_allRev_yd
                    End If

                    If LawEditor.FrameWork.Com.UtilString.isPlanDate(base_date, data.rev_hist_ymd) Then
                        row(5) = "검토필수"
                    End If
                Else
                    row(5) = ""
                End If

                row(6) = refer_url
                row(7) = row_no

                gt_dataTable.Rows.Add(row)
            Next

            ' The bar moves to the end of this section's slice, so the next section starts where
            ' this one ended.
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(currentPercentDown)

        Catch exp1 As ThreadAbortException
        Catch exp2 As ThreadInterruptedException
        Catch exp As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke from referCheck and shows the result count passed
    ''' in.
    ''' </summary>
    Private Sub SetTotList(ByVal law_count As Integer)
        Me.lbl_TotalCount_gv.Text = " * 검색결과 : " & law_count & "개 법령"
    End Sub
#End Region

End Class
