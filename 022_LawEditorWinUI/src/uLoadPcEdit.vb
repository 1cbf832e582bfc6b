' Loads a law from a local HWP or XML file, optionally splits its 부칙 and attached 별표/별지 sections
' off the main text, and builds workspaceDataList for the parent frmMakingTypeSelect. LawDataOpen
' fills lawMainDocHwpData. Through updateAtFmTableData and addInsertTableData it also fills two
' grids whose rows pair by position with atDocHwpDataList and fmDocHwpDataList, and the add
' buttons feed the same two methods. Three cascading radio groups set top type, kind and revision
' type, and BtnLwWrite_Click reads all of this, registers main text and attachments, writes the
' name into the title paragraph and closes the parent with OK. The Load handler must bind the grid
' tables before any of this runs.
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions
Imports System.Threading
Imports LawEditor.FrameWork.Resource.RError
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports LawEditor.Biz.Diff
Imports System.ComponentModel
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports LawEditor.FrameWork.Com.LawTypeDataUtil
Imports System.Xml

Public Class uLoadPcEdit
#Region "속성 및 변수 선언"

    Public LawEditorMainTab As uWorkspaceMainTab   'MDI 
    ''' <summary>
    ''' Created on the first file load if no workspace was supplied. LawDataOpen registers the main
    ''' text in it, and BtnLwWrite_Click fills in type, name and attachments before handing it to
    ''' the parent form.
    ''' </summary>
    Public Property workspaceDataList As View.LawViewMainList
    ''' <summary>
    ''' HWP data of the main text; in the XML branch it holds the string returned by
    ''' UtilContents.XmlToString. After a split it no longer contains the 별표/별지 section, and
    ''' BtnLwWrite_Click rewrites its title paragraph.
    ''' </summary>
    Public lawMainDocHwpData As String = Nothing
    ''' <summary>
    ''' Attachment data parallel to the rows of the 별표 grid: item i belongs to row i, so every
    ''' insert or delete must be applied to both at the same index.
    ''' </summary>
    Public atDocHwpDataList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Same row pairing as atDocHwpDataList, for the 서식 grid.
    ''' </summary>
    Public fmDocHwpDataList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Despite the comment, holds only the part after the last backslash, e.g. ABC법.hwp, which is
    ''' what TxtFileName shows.
    ''' </summary>
    Private gv_selectFilePath As String = Nothing      '선택된 법령 파일(PC)
    ''' <summary>
    ''' File name without extension, replaced by the document name the analyzer parses whenever that
    ''' name has non-blank text.
    ''' </summary>
    Private gv_selectLawTitle As String = Nothing      '선택된 법령명
    ''' <summary>
    ''' Styled 부칙 block taken from the main text during the split. It is passed to
    ''' LawUtilCom.BasicADContent when the draft is written and is not set when no 부칙 was split.
    ''' </summary>
    Private gv_adHwpData As String = Nothing
    ''' <summary>
    ''' Used only to run AtFmCommandFix on each registered attachment.
    ''' </summary>
    Dim PGUtil As New LawPGUtilComWork
    Dim PGmainEFYD As String = ""
    Dim PGADsData As String = ""
#End Region


#Region "Form Event"
    Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        GroupLawTopType.Visible = False
        GroupLawName.Visible = False
        GroupLawType.Visible = False
        GroupLawRevType.Visible = False
        GroupNewLaw.Visible = False
        GroupETCType.Visible = False
        LawUtilCom.LawFormInit(Controls)
        btn_findLawFile.BackgroundImage = My.Resources.search

    End Sub
#End Region

#Region "Sub Function"
    'atAttList그리드, fmAttList 그리드 테이블 생성 함수
    Private Sub SetListColumn()
        ' Both grids get an identical five-column table, Val1 to Val5. addInsertTableData fills
        ' the first four with index, title, an empty file path and the delete-link text, and
        ' BtnLwWrite_Click reads Val1 to Val3 by name.
        Dim workTable As New DataTable
        Dim workColumn As DataColumn
        workColumn = New DataColumn
        workColumn = New DataColumn
        workColumn.ColumnName = "Val1"
        workTable.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val2"
        workTable.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val3"
        workTable.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val4"
        workTable.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val5"
        workTable.Columns.Add(workColumn)

        ' Binding a DataTable here is what lets the rest of the class cast
        ' grd_atAttList.DataSource back to DataTable.
        grd_atAttList.DataSource = workTable

        Dim workTable1 As New DataTable
        workColumn = New DataColumn
        workColumn.ColumnName = "Val1"
        workTable1.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val2"
        workTable1.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val3"
        workTable1.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val4"
        workTable1.Columns.Add(workColumn)
        workColumn = New DataColumn
        workColumn.ColumnName = "Val5"
        workTable1.Columns.Add(workColumn)
        grd_fmAttList.DataSource = workTable1
    End Sub
    Private Sub LawBtn1_Click(sender As System.Object, e As System.EventArgs) Handles btn_findLawFile.Click
        Try
            ' LawDataOpen must finish first, because it sets gv_selectFilePath and
            ' gv_selectLawTitle before the text boxes read them; the title may already be the
            ' parsed document name by then. If the dialog is cancelled, the boxes get the previous
            ' values and the groups are still shown.
            LawDataOpen()
            TxtFileName.EditValue = gv_selectFilePath
            TxtLawName.EditValue = gv_selectLawTitle
            ' Reveals the name, attachment and type groups. The kind, other-type and revision
            ' groups stay hidden until a top type is picked in RadioGroup1.
            GroupLawName.BringToFront()
            GroupLawName.Visible = True
            GroupArrAdd.BringToFront()
            GroupArrAdd.Visible = True
            GroupLawTopType.BringToFront()
            GroupLawTopType.Visible = True
            GroupLawType.Visible = False
            GroupETCType.Visible = False
            GroupLawRevType.Visible = False
            GroupNewLaw.BringToFront()
            GroupNewLaw.Visible = True
        Catch ex As ThreadInterruptedException
            '취소버튼 클릭
        Catch ex As ThreadAbortException
            '취소버튼 클릭
        Catch ex As ExceptionLaw
            ' An ExceptionLaw is replaced by one with a fixed message; the two cancellation
            ' exceptions end the click silently.
            Throw New ExceptionLaw("조문검색 실패")
        End Try
    End Sub
    Private Sub LawDataOpen()
        ' Loads the chosen file into lawMainDocHwpData and registers it as the main text "본문1".
        ' XML files are converted and analysed directly. HWP files get two empty paragraphs after
        ' their first line and are scanned for 부칙 and 별표/별지 sections, which are split out before
        ' analysis if the user agrees. Both paths end by storing the final data in the main
        ' entry's LINE view and possibly replacing the title with the parsed name.
        Dim newLawFilePath As String = ""
        ' Cancelling the dialog returns before the loading screen opens, leaving all state as it
        ' was.
        If UtilUI.OpenFile("열기", UtilUI.FilterType.HwpOrXml, newLawFilePath) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        LoadingHelper.ProgressBarPerformStep(5)
        LoadingHelper.NowLoading("PC에서 불러오기", "법령파일을 불러오고 있습니다.")
        LoadingHelper.ProgressBarPerformStep(10)

        ' Example: C:\docs\ABC법.hwp gives ABC법.hwp here and ABC법 on the next line. The title cut
        ' needs a dot in the name.
        gv_selectFilePath = newLawFilePath.Substring(newLawFilePath.LastIndexOf("\") + 1)
        gv_selectLawTitle = gv_selectFilePath.Substring(0, gv_selectFilePath.LastIndexOf("."))

        If workspaceDataList Is Nothing Then
            workspaceDataList = New View.LawViewMainList
        End If
        Dim mainAnalyzerData As AnalyzerData = Nothing
        LoadingHelper.ProgressBarPerformStep(13)
        ' The branch depends on the extension alone: anything not ending in .xml, in any letter
        ' case, is opened as HWP.
        If gv_selectFilePath.ToLower().EndsWith(".xml") Then
            '법령 불러오기
            lawMainDocHwpData = UtilContents.XmlToString(newLawFilePath)
            ' XmlToString signals failure by returning the literal "ERROR" rather than throwing,
            ' so this check has to come before the data is registered.
            If lawMainDocHwpData = "ERROR" Then
                MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                Exit Sub
            End If
            LoadingHelper.ProgressBarPerformStep(30)
            ' The info XML is rebuilt from the current LawViewMainLawDataList before the main text
            ' is added, in both branches.
            workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(gv_selectLawTitle, "본문1", True, lawMainDocHwpData, newLawFilePath, newLawFilePath, LawViewDataFileStateType.HWP, LawViewDataFileType.XML, LawRevPartType.MainParts, PGmainEFYD)
            Dim analyerUtil As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DocumentForms, workspaceDataList, workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.LINE)
            mainAnalyzerData = analyerUtil.AzData
            LoadingHelper.ProgressBarPerformStep(70)
        Else

            '본문파일 오픈
            Using lawMainHwpEdit As New LEHwpEdit
                Try
                    lawMainHwpEdit.UtilHwp.Open(newLawFilePath, OpenModeType.Readonly, False)
                    LoadingHelper.ProgressBarPerformStep(22)
                    ' Moving to the end of the first line and inserting two Enters leaves that
                    ' line followed by two empty paragraphs in the captured data. The file is
                    ' opened read-only and is not changed on disk.
                    lawMainHwpEdit.UtilHwp.MovePos(MOVE_POS_E.moveTopOfFile)
                    lawMainHwpEdit.UtilHwp.MovePos(MOVE_POS_E.moveEndOfLine)
                    lawMainHwpEdit.UtilHwp.InsertEnter(True)
                    lawMainHwpEdit.UtilHwp.InsertEnter(True)
                    lawMainDocHwpData = lawMainHwpEdit.UtilHwp.GetData()
                Catch ex As Exception
                    Throw ex
                End Try
            End Using

            LoadingHelper.ProgressBarPerformStep(25)
            workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(gv_selectLawTitle, "본문1", True, lawMainDocHwpData, "", "", LawViewDataFileStateType.HWP, LawViewDataFileType.HWP, LawRevPartType.MainParts, PGmainEFYD)
            Dim revisedCommand As HwpRevisedCommand = New HwpRevisedCommand
            LoadingHelper.ProgressBarPerformStep(30)
            ' The split work runs only when GetData returned data; otherwise the code goes
            ' straight to analysis.
            If lawMainDocHwpData IsNot Nothing Then
                Dim StartLoc As Integer = 0
                Dim EndLoc As Integer = 0
                LoadingHelper.ProgressBarPerformStep(32)
                ' Finds the 부칙 range in the main data. StartLoc stays 0 when there is none, which
                ' every later StartLoc > 0 test relies on.
                revisedCommand.getContentsLocation(lawMainDocHwpData, RevionCommandContextType.BuChick, StartLoc, EndLoc)
                LoadingHelper.ProgressBarPerformStep(38)
                Dim blockEnd As Integer = 0, blockStart As Integer = 0
                Dim lastPara As Integer = 0, lastPos As Integer = 0
                ' The first out value of this lookup lands in blockEnd, so despite its name
                ' blockEnd holds where the 별표/별지 section starts, and 0 means there is none.
                revisedCommand.getContentsLocation(lawMainDocHwpData, RevionCommandContextType.ByeoLpyo, blockEnd, blockStart)
                ' Keeps the 부칙 range from running into the attachments. With 부칙 at 120 to 200 and
                ' attachments starting at 150, EndLoc becomes 149.
                If blockEnd > 0 And EndLoc >= blockEnd Then
                    EndLoc = blockEnd - 1
                End If
                LoadingHelper.ProgressBarPerformStep(44)
                Using byeoulpyoHwpEdit As New LEHwpEdit
                    Try
                        byeoulpyoHwpEdit.UtilHwp.SetData(lawMainDocHwpData)
                        byeoulpyoHwpEdit.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfFile)
                        Dim sP As Integer = 0
                        ' lastPara and lastPos record the end of the document, which is the far
                        ' end of the block later selected for the attachments.
                        byeoulpyoHwpEdit.UtilHwp.GetPos(sP, lastPara, lastPos)
                        Dim attachedInfoString As String = ""
                        ' The prompt names what was found: "부칙", "별지첨부", or "부칙 및 별지첨부" when both
                        ' exist. getPostPosition supplies the ending placed after that text.
                        If StartLoc > 0 Or blockEnd > 0 Then
                            If StartLoc > 0 Then
                                attachedInfoString = "부칙"
                            End If
                            If blockEnd > 0 Then
                                If StartLoc > 0 Then
                                    attachedInfoString &= " 및 "
                                End If
                                attachedInfoString &= "별지첨부"
                            End If
                            LoadingHelper.ProgressBarPerformStep(52)
                            ' Declining leaves the main data whole: nothing is split and
                            ' gv_adHwpData is not set.
                            If MessageHelper.openMessageYesNo(String.Format("문서에 {0}{1} 포함되어 있습니다. 분리작업을 진행하시겠습니까?", attachedInfoString, UtilString.getPostPosition(attachedInfoString, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR))) = Windows.Forms.DialogResult.Yes Then
                                LoadingHelper.ProgressBarPerformStep(58)
                                If StartLoc > 0 Then
                                    '부칙 있는 경우 분리
                                    LoadingHelper.ProgressBarPerformStep(58, " 문서에서 부칙을 분리하고 있습니다.")
                                    Using buchickHwpEdit As New LEHwpEdit
                                        Using buchickXmlHwpEdit As New LEHwpEdit
                                            Try
                                                ' The 부칙 is handled in a separate editor holding a
                                                ' copy, so selecting it here does not alter
                                                ' lawMainDocHwpData. Only the styled result is kept,
                                                ' in gv_adHwpData.
                                                buchickHwpEdit.UtilHwp.SetData(lawMainDocHwpData)
                                                buchickHwpEdit.UtilHwp.SelectBlock(StartLoc, EndLoc)
                                                '액션수행
                                                Dim adforstyle As StyleLawADImpl = New StyleLawADImpl(workspaceDataList, LawViewType.AD, LawWorkDetType.LINE, OutDocumentType.HWP)
                                                '받은 데이터로 부칙편집
                                                gv_adHwpData = CType(adforstyle, IDocumentStyle).onStyleHwp(buchickHwpEdit.UtilHwp.GetSelectedData, LawWorkDetType.LINE)

                                                ' 부칙 조문을 XML문서 변환
                                                buchickXmlHwpEdit.UtilHwp.SetData(gv_adHwpData)

                                            Catch ex As Exception
                                            End Try
                                        End Using
                                    End Using
                                End If

                                If blockEnd > 0 Then
                                    LoadingHelper.ProgressBarPerformStep(60, " 문서에서 별표 및 별지서식을 분리하고 있습니다.")
                                    ' After the decrement, the block starts at offset 0 of the
                                    ' paragraph just before the one the lookup reported and runs
                                    ' to the recorded document end. For example, a lookup result
                                    ' of 150 gives a block from paragraph 149 to the end.
                                    blockEnd = blockEnd - 1
                                    byeoulpyoHwpEdit.UtilHwp.SetPos(0, blockEnd, 0)
                                    byeoulpyoHwpEdit.UtilHwp.MoveParaEnd()
                                    byeoulpyoHwpEdit.UtilHwp.SelectBlock(blockEnd, 0, lastPara, lastPos)
                                    byeoulpyoHwpEdit.UtilHwp.Copy()
                                    '[포맷유지해야함]
                                    updateAtFmTableData(revisedCommand, byeoulpyoHwpEdit.UtilHwp.GetData(True), 61, 80)
                                    ' The same block is selected again and deleted, and the
                                    ' shortened document becomes the main data, so afterwards the
                                    ' attachments exist only in the grids and lists.
                                    byeoulpyoHwpEdit.UtilHwp.SelectBlock(blockEnd, 0, lastPara, lastPos)
                                    byeoulpyoHwpEdit.UtilHwp.Delete()
                                    lawMainDocHwpData = byeoulpyoHwpEdit.UtilHwp.GetData()
                                End If
                            End If
                        End If
                        LoadingHelper.ProgressBarPerformStep(86)

                        LoadingHelper.ProgressBarPerformStep(88)
                    Catch ex As ThreadInterruptedException
                    Catch ex As ThreadAbortException
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End If
            ' In the HWP path the analyzer gets the final main data and parses it into its object
            ' model, which is where the document name checked below comes from.
            Dim analyerUtil As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DocumentForms, workspaceDataList, workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.LINE)
            mainAnalyzerData = analyerUtil.AzData
            mainAnalyzerData.HwpRevHwpData = lawMainDocHwpData
            mainAnalyzerData.revCoreData.getDocumentParser(LawWorkDetType.LINE, LawViewType.MainLaw, True).toObject(lawMainDocHwpData)
            LoadingHelper.ProgressBarPerformStep(90)
        End If
        ' Both paths end here, storing the final main data in the LINE view of the main entry
        ' fetched with an empty key.
        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LINE).HwpData = lawMainDocHwpData

        ' The parsed name replaces the file-based title only when it has non-blank text; the chain
        ' stops at the first Nothing.
        If mainAnalyzerData IsNot Nothing AndAlso mainAnalyzerData.revCoreData IsNot Nothing AndAlso mainAnalyzerData.revCoreData.m_doc_name IsNot Nothing AndAlso mainAnalyzerData.revCoreData.m_doc_name.Trim.Length > 0 Then
            gv_selectLawTitle = mainAnalyzerData.revCoreData.m_doc_name.Trim
        End If

        LoadingHelper.ProgressBarPerformStep(92)
        LoadingHelper.ProgressBarPerformStep(100)
        LoadingHelper.LoadingClose()
    End Sub
    ''' <summary>
    ''' 첨부문서 테이블 데이터 가공
    ''' </summary>
    ''' <param name="hwpContentsData"></param>
    Public Sub updateAtFmTableData(ByVal commandDoc As HwpRevisedCommand, ByVal hwpContentsData As String, Optional ByVal fromRate As Integer = -1, Optional ByVal toRate As Integer = -1)
        ' Splits HWP content holding one or more 별표/별지 sections into pieces and adds each piece to
        ' the matching grid. devidedAttachedText returns parallel lists of labels, per-piece HWP
        ' data, optional display titles and indexes. fromRate and toRate are passed through for
        ' progress and are -1 when the add buttons call this.
        Dim jobGubunList As List(Of String) = New List(Of String)
        Dim newContentsFileList As List(Of String) = New List(Of String)
        Dim option_content_realContentsList As List(Of String) = New List(Of String)
        Dim option_content_indexList As List(Of Integer) = New List(Of Integer)
        '1. 첨부문서 구분,가능한파일추출한다.
        commandDoc.devidedAttachedText(hwpContentsData, jobGubunList, newContentsFileList, option_content_realContentsList, option_content_indexList, fromRate, toRate)
        ' There is nothing to add when no label was found or no piece data came back.
        If jobGubunList Is Nothing OrElse jobGubunList.Count = 0 OrElse newContentsFileList Is Nothing Then
            Exit Sub
        End If
        '2. 변환본문문서 잃어서 목록에 추가
        For loopIndex As Integer = 0 To jobGubunList.Count - 1
            ' A label with no piece of data at the same index is skipped, since the lists are
            ' matched by position.
            If newContentsFileList.Count > loopIndex Then
                Dim loopMain As String = jobGubunList.Item(loopIndex)
                Dim contentsTitle As String = loopMain
                ' The display title falls back to the label when the real-contents title is blank.
                If option_content_realContentsList.Count > loopIndex And option_content_realContentsList(loopIndex).Trim.Length > 0 Then
                    contentsTitle = option_content_realContentsList(loopIndex)

                End If

                '////////////////////변화 끝나고 리턴후 출력화면에 뿌려주기 

                '본문문서 열어서 내용구하기

                Using loopSubHwp As New LEHwpEdit
                    Try
                        Dim newLawHwpData As String = newContentsFileList(loopIndex)
                        loopSubHwp.UtilHwp.SetData(newLawHwpData)
                        Dim loopSubHwpData As String = loopSubHwp.UtilHwp.GetText()

                        Dim targetTable As DataTable
                        Dim documentType As CommandDocumentType
                        ' Routing depends on the label, not on which add button was used: only
                        ' labels starting with "별표" go to the 별표 grid, and everything else goes to
                        ' the 서식 grid.
                        If loopMain.Trim.StartsWith("별표") Then
                            targetTable = grd_atAttList.DataSource
                            documentType = CommandDocumentType.ByelpyoUnit
                        Else
                            targetTable = grd_fmAttList.DataSource
                            documentType = CommandDocumentType.FormUnit
                        End If
                        ' Example: "별지 제3호서식" first loses "서식" and then "별지 제", so the stored
                        ' index is "서식 3호".
                        If loopMain.StartsWith("별지 제") Then
                            loopMain = "서식 " + loopMain.Replace("서식", "").Replace("별지 제", "")
                        End If
                        addInsertTableData(targetTable, loopMain, contentsTitle, newLawHwpData, documentType)
                    Catch ex As ThreadInterruptedException
                    Catch ex As ThreadAbortException
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End If
        Next loopIndex

    End Sub
    ''' <summary>
    ''' 첨부문서 insert
    ''' </summary>
    ''' <param name="dt_attList">입력 대상 테이블</param>
    ''' <param name="indexDesc">첨부문서 index</param>
    ''' <param name="titleDesc">첨부문서 Title</param>
    ''' <param name="hwpContentsData">첨부문서 본문 데이터</param>
    ''' <param name="documentType">서식, 별표 구분</param>
    ''' <remarks></remarks>
    Public Sub addInsertTableData(ByVal dt_attList As DataTable, ByVal indexDesc As String, ByVal titleDesc As String, ByVal hwpContentsData As String, ByVal documentType As CommandDocumentType)
        ' Adds one attachment row and its HWP data at matching positions in the grid table and the
        ' parallel list. The index label is turned into a sort key of main number times 1000 plus
        ' sub-number. A label that is already present is not added again, and an insertIndex of -1
        ' means append at the end.
        Try
            Dim newRow As DataRow
            Dim insertIndex As Integer = -1
            Dim firstNumber As Integer = 0
            Dim subNumber As Integer = 0
            ' Numbers are taken only when the label matches one of the PatternDefined index
            ' patterns; otherwise both stay 0.
            If Regex.IsMatch(indexDesc, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Or _
                Regex.IsMatch(indexDesc, PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT) Then
                ' The first digit run is the main number. A sub-number exists when that number is
                ' directly followed by "의" or "-".
                Dim atMatch As Match = Regex.Match(indexDesc, "\d{1,}")
                If atMatch IsNot Nothing AndAlso atMatch.Value IsNot Nothing AndAlso atMatch.Value.Trim.Length > 0 AndAlso IsNumeric(atMatch.Value) Then
                    firstNumber = atMatch.Value
                    If indexDesc.Contains(firstNumber & "의") Or indexDesc.Contains(firstNumber & "-") Then
                        ' Example: for "별표 3의2", "3의" becomes "#", leaving "별표 #2", whose first
                        ' digit run gives subNumber 2, so the key is 3002. "서식 3호" gives 3000.
                        Dim sub_atMatch As Match = Regex.Match(UtilString.ReplaceFirst(UtilString.ReplaceFirst(indexDesc, firstNumber & "의", "#"), firstNumber & "-", "#"), "\d{1,}")
                        If sub_atMatch IsNot Nothing AndAlso sub_atMatch.Value IsNot Nothing AndAlso sub_atMatch.Value.Trim.Length > 0 AndAlso IsNumeric(sub_atMatch.Value) Then
                            subNumber = sub_atMatch.Value
                        End If
                    End If
                End If
            End If


            ' Duplicates are detected by exact label text in column 0, so adding "별표 3" a second
            ' time returns before anything changes.
            For loopRow As Integer = 0 To dt_attList.Rows.Count - 1
                Dim checkRow As DataRow = dt_attList.Rows(loopRow)
                '이미 존재하는 경우 insert하지 않는다.
                If indexDesc = checkRow.Item(0) Then
                    Exit Sub
                End If
            Next
            For loopRow As Integer = 0 To dt_attList.Rows.Count - 1
                Dim checkRow As DataRow = dt_attList.Rows(loopRow)
                Dim checkNumber As Integer = 0
                Dim atMatch As Match = Regex.Match(indexDesc, "\d{1,}")
                If atMatch IsNot Nothing AndAlso atMatch.Value IsNot Nothing AndAlso atMatch.Value.Trim.Length > 0 AndAlso IsNumeric(atMatch.Value) Then
                    checkNumber = atMatch.Value * 1000
                    If indexDesc.Contains(atMatch.Value & "의") Or indexDesc.Contains(atMatch.Value & "-") Then
                        Dim sub_atMatch As Match = Regex.Match(UtilString.ReplaceFirst(UtilString.ReplaceFirst(indexDesc, atMatch.Value & "의", "#"), atMatch.Value & "-", "#"), "\d{1,}")
                        If sub_atMatch IsNot Nothing AndAlso sub_atMatch.Value IsNot Nothing AndAlso sub_atMatch.Value.Trim.Length > 0 AndAlso IsNumeric(sub_atMatch.Value) Then
                            checkNumber += sub_atMatch.Value
                        End If
                    End If
                End If
                If checkNumber > (firstNumber * 1000 + subNumber) Then
                    insertIndex = loopRow
                    Exit For
                End If
            Next loopRow

            ' Column 3 holds the text shown by the delete link. Column 2, the file path, stays
            ' empty, so BtnLwWrite_Click takes this row's data from the parallel list.
            newRow = dt_attList.NewRow()
            newRow.Item(0) = indexDesc '별표번호
            newRow.Item(1) = titleDesc '별표제목
            newRow.Item(2) = ""
            newRow.Item(3) = "삭제"

            ' Row and data go in at the same index so the grid and its list stay paired. If the
            ' list is shorter than that index, the data is appended instead.
            If insertIndex >= 0 Then
                dt_attList.Rows.InsertAt(newRow, insertIndex)
                If documentType = CommandDocumentType.ByelpyoUnit Then
                    If atDocHwpDataList.Count > insertIndex Then
                        atDocHwpDataList.Insert(insertIndex, hwpContentsData)
                    Else
                        atDocHwpDataList.Add(hwpContentsData)
                    End If
                Else
                    If fmDocHwpDataList.Count > insertIndex Then
                        fmDocHwpDataList.Insert(insertIndex, hwpContentsData)
                    Else
                        fmDocHwpDataList.Add(hwpContentsData)
                    End If
                End If
            Else
                ' Appending to both keeps them paired as long as they had the same length before.
                dt_attList.Rows.Add(newRow)
                If documentType = CommandDocumentType.ByelpyoUnit Then
                    atDocHwpDataList.Add(hwpContentsData)
                Else
                    fmDocHwpDataList.Add(hwpContentsData)
                End If
            End If

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
        End Try
    End Sub
    Private Function List_chk()
        ' Walks every row of both grids with no early exit, and returns False if any Val1 or Val2
        ' compares equal to Nothing.
        Dim rtn As Boolean = True
        Dim treeData As DataTable = grd_atAttList.DataSource
        For Each row As DataRow In treeData.Rows
            If row("Val1") = Nothing Or row("Val2") = Nothing Then
                rtn = False
            End If
        Next
        treeData = grd_fmAttList.DataSource
        For Each row As DataRow In treeData.Rows
            If row("Val1") = Nothing Or row("Val2") = Nothing Then
                rtn = False
            End If
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' 별표,서식 최종 구분 list로 정리 및 본문 txt파일 기존내용에 삭제후- 변수에 담는다. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BtnLwWrite_Click(sender As Object, e As System.EventArgs) Handles BtnLwWrite.Click
        ' Builds the final workspace from the form: type, revision type and name; every 별표 and 서식
        ' row with its HWP data; the law name in the main text's title paragraph; the 부칙 content;
        ' and the plan type. It then hands the workspace to frmMakingTypeSelect and closes it with
        ' OK. Validation failures return before the loading screen opens.
        Try

            If Me.RadioGroup1.SelectedIndex = -1 Then
                MessageHelper.openMessageBox("법령 구분을 선택해야 합니다.")
                Exit Sub
            End If
            ' Etc needs typed text for the kind name, because no RadioGroup2 kind is shown for it.
            If Me.RadioGroup1.EditValue = LawTopType.Etc Then
                If Len(TxtLwTitle.Text) < 1 Then
                    MessageHelper.openMessageBox("기타법령 종류를 입력해야 합니다.")
                    Exit Sub
                End If
            End If

            LoadingHelper.NowLoading("법령안 오픈", "작업을 진행중입니다...")
            LoadingHelper.ProgressBarInitSecond(0, 100, 20)

            '법령 DataTable
            '==============================================================================================
            LoadingHelper.ProgressBarPerformStep("현행법령 문서를 불러오고 있습니다.")
            '입력된 법령명 반영
            Dim MainDocLawName As String = TxtLawName.Text.Trim
            workspaceDataList.LawViewMainLawDataList.LawLSID = String.Empty
            ' Etc stores the chosen top type with LawType.None and the typed name. Other top types
            ' take their top type from the kind chosen in RadioGroup2.
            If Me.RadioGroup1.EditValue = LawTopType.Etc Then
                workspaceDataList.LawViewMainLawDataList.LawTopType = RadioGroup1.EditValue
                workspaceDataList.LawViewMainLawDataList.LawType = LawType.None
                workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName = TxtLwTitle.Text
                workspaceDataList.LawViewMainLawDataList.LawRevType = RadioGroup3.EditValue

            Else
                ' The draft's 법령구분 is its kind's (as a draft made from a kind elsewhere gets it): the groups above
                ' only list the kinds, 총리령 among 행정 and 대통령령 under 시행. The 행정 group's own 행정규칙, a kind
                ' getLawTopType files under 자치법규 (which no group here offers), keeps the 법령구분 chosen.
                workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(RadioGroup2.EditValue)
                If workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.ADR Then workspaceDataList.LawViewMainLawDataList.LawTopType = RadioGroup1.EditValue
                workspaceDataList.LawViewMainLawDataList.LawType = RadioGroup2.EditValue
                workspaceDataList.LawViewMainLawDataList.LawRevType = RadioGroup3.EditValue
            End If

            ' Example: with revision type Del, AllRev or None, "ABC법안" becomes "ABC법". With Make,
            ' Rev or Reg the trailing "안" is kept.
            If MainDocLawName.EndsWith("안") And _
                (Not (workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.Make Or workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.Rev _
                  Or workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.Reg)) Then
                MainDocLawName = MainDocLawName.Substring(0, MainDocLawName.Length - 1)
            End If
            workspaceDataList.LawViewMainLawDataList.LawName = MainDocLawName
            ' The date, number and CPTOFINM fields are emptied so the info XML built below carries
            ' blanks for them.
            workspaceDataList.LawViewMainLawDataList.LawANCDate = String.Empty
            workspaceDataList.LawViewMainLawDataList.LawEFDate = String.Empty
            workspaceDataList.LawViewMainLawDataList.LawANCNO = String.Empty
            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = String.Empty
            ' Rebuilt only after the name, types and cleared fields are set, because it is
            ' generated from LawViewMainLawDataList.
            workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)


            '별표 Data
            '==============================================================================================
            LoadingHelper.ProgressBarPerformStep("별표/서식 문서를 불러오고 있습니다.")
            Dim lawFile_path As String = ""

            ' Row AtCnt takes its data from atDocHwpDataList at the same index. Only when the list
            ' is shorter is the Val3 path opened, and with an empty path the attachment is
            ' registered with empty data.
            For AtCnt As Integer = 0 To grd_atAttList.DataSource.Rows.Count - 1
                Dim AttRow As DataRow = grd_atAttList.DataSource.Rows(AtCnt)
                Dim attTitle As String = AttRow("Val1")
                Dim attContentTitle As String = AttRow("Val2")
                Dim attFilePath As String = AttRow("Val3")
                Dim attHwpData As String = ""
                If atDocHwpDataList.Count > AtCnt Then
                    attHwpData = atDocHwpDataList.Item(AtCnt)
                Else
                    If attFilePath.Trim.Length > 0 Then
                        Using attHwpEdit As New LEHwpEdit
                            attHwpEdit.UtilHwp.Open(attFilePath, OpenModeType.Readonly, False)
                            attHwpData = attHwpEdit.UtilHwp.GetData()
                        End Using
                    End If
                End If
                Dim ownType = LawViewType.ByelpyoUnit
                ' Val2 goes in as the title and Val1 as the label. A non-empty returned path
                ' identifies the new entry for AtFmCommandFix.
                lawFile_path = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(ownType, Nothing).LawDataAdd(attContentTitle, attTitle, True, attHwpData, "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, PGmainEFYD)
                If lawFile_path.Length > 0 Then
                    PGUtil.AtFmCommandFix(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(ownType, Nothing).GetLawData(lawFile_path))
                End If
            Next AtCnt

            '서식 Data
            '==============================================================================================
            For fmCnt As Integer = 0 To grd_fmAttList.DataSource.Rows.Count - 1
                ' Same pairing for 서식 rows, using fmDocHwpDataList.
                Dim fmRow As DataRow = grd_fmAttList.DataSource.Rows(fmCnt)
                Dim fmTitle As String = fmRow("Val1")
                Dim ContentTitle As String = fmRow("Val2")
                Dim fmFilePath As String = fmRow("Val3")
                Dim fmHwpData As String = ""
                If fmDocHwpDataList.Count > fmCnt Then
                    Using lawFileEditor As New LEHwpEdit
                        Try
                            fmHwpData = fmDocHwpDataList.Item(fmCnt)
                            lawFileEditor.UtilHwp.SetData(fmHwpData)
                        Catch ex As Exception
                            Throw ex
                        End Try
                    End Using
                Else
                    If fmFilePath.Trim.Length > 0 Then
                        Using lawFileEditor As New LEHwpEdit
                            Try
                                lawFileEditor.UtilHwp.Open(fmFilePath, OpenModeType.Readonly, False)
                                fmHwpData = lawFileEditor.UtilHwp.GetData()
                            Catch ex As Exception
                                Throw ex
                            End Try
                        End Using
                    End If
                End If
                Dim ownType = LawViewType.FormUnit
                lawFile_path = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(ownType, Nothing).LawDataAdd(ContentTitle, fmTitle, True, fmHwpData, "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, PGmainEFYD)
                If lawFile_path.Length > 0 Then
                    PGUtil.AtFmCommandFix(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(ownType, Nothing).GetLawData(lawFile_path))
                End If

            Next fmCnt

            '===============================================================================================================
            'Analyze 작업 부문
            '
            Dim analyzer_Doc As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DocumentForms, workspaceDataList, workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.LINE)

            ' Writes the law name into the main text. The first non-blank paragraph is replaced by
            ' the name, unless it starts with "제1"; then the name and two line breaks are inserted
            ' at the top instead. A document with only blank paragraphs gets nothing.
            Using lawMainHwp As New LEHwpEdit
                Try
                    lawMainHwp.UtilHwp.SetData(lawMainDocHwpData)
                    lawMainHwp.UtilHwp.MoveFileTop()
                    While True
                        Dim nameX As String = lawMainHwp.UtilHwp.GetParaText()
                        If nameX.Trim.Length > 0 Then
                            If nameX.Trim.IndexOf("제1") = 0 Then
                                lawMainHwp.UtilHwp.MoveFileTop()
                                lawMainHwp.UtilHwp.InsertText(MainDocLawName & vbCrLf & vbCrLf)
                            Else
                                lawMainHwp.UtilHwp.MoveParaBegin()
                                lawMainHwp.UtilHwp.SelectPara()
                                lawMainHwp.UtilHwp.Delete()
                                lawMainHwp.UtilHwp.InsertText(MainDocLawName)
                            End If
                            Exit While
                        Else
                            ' Stopping at the last paragraph ends the walk when every paragraph is
                            ' blank.
                            If (lawMainHwp.UtilHwp.GetPara = lawMainHwp.UtilHwp.getLastPara) Then '마지막 p에서 진입하면 루프 탈출
                                Exit While
                            Else
                                lawMainHwp.UtilHwp.MoveNextPara()
                            End If
                        End If
                    End While
                    lawMainDocHwpData = lawMainHwp.UtilHwp.GetData(False)
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LINE).HwpData = lawMainDocHwpData
                Catch ex As Exception
                    ' On failure the error is logged and lawMainDocHwpData keeps its value from
                    ' before the edit, and that value is still assigned to the analyzer below.
                    UtilLog.DateLog(ex)
                End Try
            End Using
            analyzer_Doc.AzData.HwpRevHwpData = lawMainDocHwpData
            ' gv_adHwpData holds the styled 부칙 from LawDataOpen's split, if one was made.
            LawUtilCom.BasicADContent(workspaceDataList, gv_adHwpData)
            workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.None

            ' The plan type changes from None only for the MainLaw and OrderMinister kinds.
            ' planPageType 1 or 2 gives OrderMinister for users of kind "중앙행정기관" and MainLaw for
            ' others, and any other planPageType is copied as it is.
            If (workspaceDataList.LawViewMainLawDataList.LawType = LawType.MainLaw) Or (workspaceDataList.LawViewMainLawDataList.LawType = LawType.OrderMinister) Then
                If LawEditorProgramInfo.LawUserInfo.planPageType = 2 Or LawEditorProgramInfo.LawUserInfo.planPageType = 1 Then
                    If LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" Then
                        workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.OrderMinister
                    Else
                        workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.MainLaw
                    End If
                Else
                    workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawEditorProgramInfo.LawUserInfo.planPageType
                End If
            End If

            ' The parent must be frmMakingTypeSelect. Any other parent makes the cast throw, and
            ' the general handler below reports that with ERR0001.
            workspaceDataList.LawMainDataType = CType(ParentForm, frmMakingTypeSelect).MainDataWorkType
            CType(ParentForm, frmMakingTypeSelect).workspaceDataList = workspaceDataList
            LoadingHelper.ProgressBarPerformStep("별표/서식 문서를 입력하고 있습니다.")

            LoadingHelper.ProgressBarPerformStep("작업할 법령 문서를 불러오고 있습니다.")
            LoadingHelper.LoadingClose()
            ' Setting DialogResult on a modally shown parent closes it and returns OK to its
            ' caller.
            ParentForm.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As ThreadAbortException
            '작업중단함
        Catch ex As ThreadInterruptedException
            '작업중단함
        Catch ex As ExceptionLaw
            ' ExceptionLaw messages are shown as they are; other exceptions get the generic
            ' ERR0001 message.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ERR0001, ex)
        End Try
    End Sub
    Private Sub PCload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hides every group, including the attachment group the constructor leaves alone, then
        ' fills RadioGroup1 with four top types and binds empty tables to both grids.
        GroupLawTopType.Visible = False
        GroupArrAdd.Visible = False
        GroupLawName.Visible = False
        GroupLawType.Visible = False
        GroupLawRevType.Visible = False
        GroupNewLaw.Visible = False
        GroupETCType.Visible = False

        ' Values and display names are built in matching arrays, so index i of one pairs with
        ' index i of the other.
        Dim TempItem(3) As Object
        TempItem(0) = LawTopType.Act ' 법률 
        TempItem(1) = LawTopType.Enforcement     '  시행
        TempItem(2) = LawTopType.Rule   ' 행정 
        TempItem(3) = LawTopType.Etc       ' 기타

        Dim TempName(3) As String
        TempName(0) = UtilLawTypeNameCode.GetLawTypeData(LawTopType.Act, TypeStringType.명칭, True)
        TempName(1) = UtilLawTypeNameCode.GetLawTypeData(LawTopType.Enforcement, TypeStringType.명칭, True)
        TempName(2) = UtilLawTypeNameCode.GetLawTypeData(LawTopType.Rule, TypeStringType.명칭, True)
        TempName(3) = UtilLawTypeNameCode.GetLawTypeData(LawTopType.Etc, TypeStringType.명칭, True)

        Dim Count As Integer
        For Count = 0 To TempItem.Length - 1
            RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(TempItem(Count), TempName(Count)))
        Next
        ' This has to run before any file is loaded, since later code casts both grids' DataSource
        ' to DataTable.
        SetListColumn()
    End Sub

    Private Sub RadioGroup1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles RadioGroup1.SelectedIndexChanged
        ' Rebuilds the kind list each time the top type changes. All 14 kinds are prepared, but
        ' each top type shows only a slice: Act shows 0 to 4 and selects MainLaw, Enforcement
        ' shows 5 to 11 and selects OrderGeundaesik, and Rule shows 12 to 13 and selects
        ' OrderMinister.
        RadioGroup2.Properties.Items.Clear()
        Dim TempItem(13) As Object
        TempItem(0) = LawType.Special
        TempItem(1) = LawType.MainLaw
        TempItem(2) = LawType.OrderDepartment
        TempItem(3) = LawType.GuideLine
        TempItem(4) = LawType.Etc

        TempItem(5) = LawType.OrderGeundaesik
        TempItem(6) = LawType.OrderBusiness
        TempItem(7) = LawType.Royal
        TempItem(8) = LawType.President
        TempItem(9) = LawType.Constitution   ' 헌법
        TempItem(10) = LawType.People  ' 국회규칙


        TempItem(11) = LawType.None
        TempItem(12) = LawType.OrderMinister
        TempItem(13) = LawType.Treaty

        Dim TempName(13) As String
        TempName(0) = UtilLawTypeNameCode.GetLawTypeData(LawType.Special, TypeStringType.명칭, True)
        TempName(1) = UtilLawTypeNameCode.GetLawTypeData(LawType.MainLaw, TypeStringType.명칭, True)
        TempName(2) = UtilLawTypeNameCode.GetLawTypeData(LawType.OrderDepartment, TypeStringType.명칭, True)
        TempName(3) = UtilLawTypeNameCode.GetLawTypeData(LawType.GuideLine, TypeStringType.명칭, True)
        TempName(4) = UtilLawTypeNameCode.GetLawTypeData(LawType.Etc, TypeStringType.명칭, True)

        TempName(5) = UtilLawTypeNameCode.GetLawTypeData(LawType.OrderGeundaesik, TypeStringType.명칭, True)
        TempName(6) = UtilLawTypeNameCode.GetLawTypeData(LawType.OrderBusiness, TypeStringType.명칭, True)
        TempName(7) = UtilLawTypeNameCode.GetLawTypeData(LawType.Royal, TypeStringType.명칭, True)
        TempName(8) = UtilLawTypeNameCode.GetLawTypeData(LawType.President, TypeStringType.명칭, True)
        TempName(9) = UtilLawTypeNameCode.GetLawTypeData(LawType.Constitution, TypeStringType.명칭, True) ' 헌법
        TempName(10) = UtilLawTypeNameCode.GetLawTypeData(LawType.People, TypeStringType.명칭, True) '국회규칙
        TempName(11) = UtilLawTypeNameCode.GetLawTypeData(LawType.None, TypeStringType.명칭, True)
        TempName(12) = UtilLawTypeNameCode.GetLawTypeData(LawType.OrderMinister, TypeStringType.명칭, True)
        TempName(13) = UtilLawTypeNameCode.GetLawTypeData(LawType.Treaty, TypeStringType.명칭, True)


        ' Etc shows the free-text group and the revision types; every other top type shows the
        ' kind group instead.
        If Me.RadioGroup1.EditValue = LawTopType.Etc Then

            GroupETCType.BringToFront()
            GroupETCType.Visible = True

            GroupLawRevType.BringToFront()
            GroupLawRevType.Visible = True

            GroupLawType.Visible = False
            GroupNewLaw.Visible = False
        Else
            GroupLawTopType.BringToFront()
            GroupLawTopType.Visible = True

            GroupLawType.BringToFront()
            GroupLawType.Visible = True

            GroupLawRevType.BringToFront()
            GroupLawRevType.Visible = True

            GroupNewLaw.BringToFront()
            GroupNewLaw.Visible = True
        End If
        Select Case Me.RadioGroup1.EditValue
            Case Is = LawTopType.Act
                GroupETCType.Visible = False
                For Step1 As Integer = 0 To 4
                    RadioGroup2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(TempItem(Step1), TempName(Step1)))
                    ' Re-applied after each add, so it takes effect once item 1 exists. A change
                    ' of RadioGroup2's index runs Group2_Select through its SelectedIndexChanged
                    ' handler.
                    Me.RadioGroup2.SelectedIndex = 1
                Next
            Case Is = LawTopType.Enforcement
                GroupETCType.Visible = False
                For Step1 As Integer = 5 To 11
                    RadioGroup2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(TempItem(Step1), TempName(Step1)))
                    Me.RadioGroup2.SelectedIndex = 0
                Next
            Case Is = LawTopType.Rule
                GroupETCType.Visible = False
                For Step1 As Integer = 12 To 13
                    RadioGroup2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(TempItem(Step1), TempName(Step1)))
                    Me.RadioGroup2.SelectedIndex = 0
                Next
            Case Is = LawTopType.Etc
                GroupETCType.Visible = True
                GroupLawType.Visible = False
                GroupLawRevType.Visible = True
                GroupNewLaw.Visible = True
                ' RadioGroup2 stays empty for Etc, so no index change will fill the revision
                ' types, and Group2_Select is called directly.
                Group2_Select()
        End Select
    End Sub

    Private Sub RadioGroup2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles RadioGroup2.SelectedIndexChanged
        Group2_Select()
    End Sub
    Private Sub Group2_Select()
        ' Shows the revision-type and new-law groups and refills RadioGroup3 with five revision
        ' types, selecting Reg. Reg is one of the types for which BtnLwWrite_Click keeps a
        ' trailing "안" in the name.
        GroupLawRevType.BringToFront()
        GroupLawRevType.Visible = True
        GroupNewLaw.BringToFront()
        GroupNewLaw.Visible = True
        RadioGroup3.Properties.Items.Clear()
        Dim TempItem(4) As Object
        TempItem(0) = LawRevType.Reg
        TempItem(1) = LawRevType.Rev
        TempItem(2) = LawRevType.Del
        TempItem(3) = LawRevType.AllRev
        TempItem(4) = LawRevType.None
        Dim TempName(4) As String
        TempName(0) = UtilLawTypeNameCode.GetLawTypeData(LawRevType.Reg, TypeStringType.명칭, True)
        TempName(1) = UtilLawTypeNameCode.GetLawTypeData(LawRevType.Rev, TypeStringType.명칭, True)
        TempName(2) = UtilLawTypeNameCode.GetLawTypeData(LawRevType.Del, TypeStringType.명칭, True)
        TempName(3) = UtilLawTypeNameCode.GetLawTypeData(LawRevType.AllRev, TypeStringType.명칭, True)
        TempName(4) = UtilLawTypeNameCode.GetLawTypeData(LawRevType.None, TypeStringType.명칭, True)

        For Step1 As Integer = 0 To TempItem.Length - 1
            RadioGroup3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(TempItem(Step1), TempName(Step1)))
            RadioGroup3.SelectedIndex = 0
        Next

    End Sub


    Private Sub AtaddBtn_Click(sender As System.Object, e As System.EventArgs) Handles bttn_addAT.Click

        Dim my_Files As String() = Nothing

        ' Each chosen file is opened read-only and its whole content goes through
        ' updateAtFmTableData with no progress range, so its rows may land in either grid,
        ' depending on their labels.
        If UtilUI.OpenMultiFile("열기", UtilUI.FilterType.AllFiles, my_Files) = Windows.Forms.DialogResult.OK Then
            Try
                Dim dt_attList As DataTable = grd_atAttList.DataSource
                Dim commandDoc As HwpRevisedCommand = New HwpRevisedCommand
                Dim my_Filesname As String
                For loopCount As Integer = 0 To my_Files.Length - 1
                    my_Filesname = my_Files(loopCount).Substring(my_Files(loopCount).LastIndexOf("\") + 1)
                    Using moduleHwp As New LEHwpEdit
                        moduleHwp.UtilHwp.Open(my_Files(loopCount), OpenModeType.Readonly)
                        updateAtFmTableData(commandDoc, moduleHwp.UtilHwp.GetData())
                    End Using

                Next loopCount

                ' The same table object is reassigned, and BestFitColumns then sizes the columns
                ' to the new rows.
                grd_atAttList.DataSource = dt_attList
                gv_atAttList.BestFitColumns()

            Catch ex As ThreadInterruptedException
                '취소버튼 클릭
            Catch ex As ThreadAbortException
                '취소버튼 클릭
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

    Private Sub FmaddBtn_Click(sender As System.Object, e As System.EventArgs) Handles btn_addFM.Click
        Dim my_Files As String() = Nothing

        ' Same flow as the 별표 button, with the same label-based routing into either grid.
        If UtilUI.OpenMultiFile("열기", UtilUI.FilterType.AllFiles, my_Files) = Windows.Forms.DialogResult.OK Then
            Try

                Dim dt_FM As DataTable = grd_fmAttList.DataSource
                Dim my_Filesname As String

                Dim commandDoc As HwpRevisedCommand = New HwpRevisedCommand
                For loopCount As Integer = 0 To my_Files.Length - 1
                    my_Filesname = my_Files(loopCount).Substring(my_Files(loopCount).LastIndexOf("\") + 1)
                    Dim moduleHwp As LEHwpEdit = New LEHwpEdit
                    moduleHwp.UtilHwp.Open(my_Files(loopCount), OpenModeType.Readonly)
                    updateAtFmTableData(commandDoc, moduleHwp.UtilHwp.GetData())
                    moduleHwp.Dispose()
                Next loopCount
                grd_fmAttList.DataSource = dt_FM
                gv_fmAttList.BestFitColumns()
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region


    Private Sub RepositoryItemHyperLinkEdit1_Click(sender As System.Object, e As System.EventArgs) Handles RepositoryItemHyperLinkEdit1.Click
        ' GetFocusedDataSourceRowIndex gives the row's position in the DataTable rather than in
        ' the sorted or filtered view, which is the index the parallel list uses.
        Dim selectIndex As Integer = gv_atAttList.GetFocusedDataSourceRowIndex()
        Dim dt_at As DataTable = grd_atAttList.DataSource
        ' Rows created by addInsertTableData are still in the Added state, so Delete removes them
        ' from the table outright and later rows shift down, matching RemoveAt on the list.
        dt_at.Rows(selectIndex).Delete()
        ' The guard covers rows that have no data entry in the list.
        If atDocHwpDataList.Count > selectIndex Then
            atDocHwpDataList.RemoveAt(selectIndex)
        End If
    End Sub

    Private Sub RepositoryItemHyperLinkEdit2_Click(sender As System.Object, e As System.EventArgs) Handles RepositoryItemHyperLinkEdit2.Click
        ' Same deletion for the 서식 grid and fmDocHwpDataList.
        Dim selectIndex As Integer = gv_fmAttList.GetFocusedDataSourceRowIndex()
        Dim dt_fm As DataTable = grd_fmAttList.DataSource
        dt_fm.Rows(selectIndex).Delete()
        If fmDocHwpDataList.Count > selectIndex Then
            fmDocHwpDataList.RemoveAt(selectIndex)
        End If
    End Sub


End Class
