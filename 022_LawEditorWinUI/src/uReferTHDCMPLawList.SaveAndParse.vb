' Turns the related-article search results in tree_referLawList into an HWP document for viewing
' or saving, or into an Excel sheet, and also provides helpers that normalise an article index
' list and load a law's body as parsed parts. The HWP path runs through getSelectedReferData. It
' opens a template in a temporary LEHwpEdit and calls updateNodeToHwp once for a focused child
' node, or once per child of a focused root node. It then returns the document data, which
' openHwpView shows and saveHwp writes to disk. saveExcel reads the tree directly: one row per
' root node, then one gray-marked row per child. The search box handlers only hand off to
' findRefer and openLawSelectPop.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff
Imports DevExpress.XtraTreeList.Nodes
Imports System.Threading
Imports LawEditor.Util.Com

Partial Public Class uReferTHDCMPLawList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Callback signature for passing a total-count description string.
    ''' </summary>
    Public Delegate Sub DGSetTotList(ByVal totCountDesc As String)

    ''' <summary>
    ''' Created once and reused by every NodeCellStyle callback, so repainting never builds a new
    ''' Font. Root (law) nodes use this larger bold font.
    ''' </summary>
    Private ReadOnly lawNodeFont_ As New System.Drawing.Font("굴림", 11, FontStyle.Bold)
    ''' <summary>
    ''' Font for child (article-set) nodes, shared the same way as lawNodeFont_.
    ''' </summary>
    Private ReadOnly joNodeFont_ As New System.Drawing.Font("굴림", 9)

    ''' <summary>
    ''' 상하위조문 검색 결과 트리 리스트 선택여부를 확인하고 선택된 rowData를 구한다.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getSelectedReferData() As String

        ' Stays empty if a thread interrupt or abort is swallowed below, so callers then get an
        ' empty document rather than Nothing.
        Dim sResult As String = ""

        ' The Finally block below closes this loading dialog on every exit, including the early
        ' Return Nothing.
        LoadingHelper.NowLoading("상하위조문 검색 연결정보 저장", "상하위조문 연결정보를 분석하고 있습니다", , False)

        Try
            LoadingHelper.ProgressBarPerformStep(20, "")

            Using requestHwpCtrl As New LEHwpEdit

                Try
                    ' Each build starts from the COM_TMPT_02 template in the document folder, so
                    ' its styles are available to the inserted text.
                    requestHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_02), UtilHwpCtrl.OpenModeType.Opening, False)

                    LoadingHelper.ProgressBarPerformStep(25, "")

                    Dim focusedNode As DevExpress.XtraTreeList.Nodes.TreeListNode = tree_referLawList.FocusedNode
                    Dim stepPerChild As Integer
                    If focusedNode Is Nothing Then
                        ' With no focused node, Nothing is returned. saveHwp checks for this and
                        ' stops; the Using block still disposes the editor and Finally closes the
                        ' dialog.
                        Return Nothing
                    ElseIf focusedNode.Level = 0 Then
                        ' A root is a law, so all of its child article sets are exported. 50 is
                        ' split between them, and assigning the division to an Integer rounds it:
                        ' with 3 children, 50 / 3 = 16.67 becomes 17 per child. With no children
                        ' stepPerChild stays 0 and the loop does not run.
                        If focusedNode.Nodes.Count > 0 Then stepPerChild = 50 / focusedNode.Nodes.Count

                        For m As Integer = 0 To focusedNode.Nodes.Count - 1
                            If stepPerChild > 0 Then
                                LoadingHelper.ProgressBarPerformStep(stepPerChild, "")
                            Else
                                LoadingHelper.ProgressBarPerformStep(stepPerChild, "")
                            End If

                            Dim childNode As DevExpress.XtraTreeList.Nodes.TreeListNode = focusedNode.Nodes(m)
                            updateNodeToHwp(requestHwpCtrl, childNode)
                        Next

                    Else
                        ' A focused child node is exported on its own.
                        updateNodeToHwp(requestHwpCtrl, focusedNode)

                    End If


                    ' Reads the whole accumulated document back as data. This string is the
                    ' function's result.
                    sResult = requestHwpCtrl.UtilHwp.GetData(False)

                    LoadingHelper.ProgressBarPerformStep(92, "")

                Catch ex As System.Threading.ThreadInterruptedException
                Catch ex As System.Threading.ThreadAbortException
                Catch ex As Exception
                    ' Only thread interruption and abort are swallowed; any other error propagates
                    ' to the outer handler and then to the caller.
                    Throw ex
                End Try


            End Using

            LoadingHelper.ProgressBarPerformStep(100, "")

        Catch ex As Exception
            Throw ex
        Finally
            LoadingHelper.LoadingClose()
        End Try

        Return sResult

    End Function

    '''<summary>
    ''' 주어진 Hwp (requestHwpCtrl)에 주어진 node 에 따른 내용(reqNode) 을 입력한다.
    '''</summary>
    '''<remarks></remarks>
    Public Sub updateNodeToHwp(ByVal requestHwpCtrl As LEHwpEdit, ByVal reqNode As DevExpress.XtraTreeList.Nodes.TreeListNode)
        ' Filled by updateSelectedOriginalContents below, which must set it before the For Each
        ' reads it.
        Dim contentsList() As String
        ' Column 1 may hold several law names separated by commas. Column 5 holds a matching
        ' '#'-separated list of article indices, paired with the names by position.
        Dim lawNm As String = reqNode.GetDisplayText(1)
        Dim jo_articleNo As String = reqNode.GetDisplayText(2)
        Dim jo_articleNo_desc As String = reqNode.GetDisplayText(3)
        Dim prom_date As String = reqNode.GetDisplayText(4)
        ' Column 0 holds the heading text. Only the part between 「 and 」 is kept, e.g. "「도로법」 시행령"
        ' becomes "도로법".
        Dim totLawName As String = reqNode.GetDisplayText(0)

        Dim lawUrl As String = reqNode.GetDisplayText(5)

        Dim titleList As New List(Of String)
        Dim altTarget As String = ""
        Dim subTitle As String = ""

        ' Used only to fetch article text and write it into the document. parentForm_ is passed
        ' through.
        Dim lawContentsSearch As New uContentsDetailSearch(parentForm_)

        Dim nodeITem() As String = lawNm.Split(",")
        Dim joIndexITem() As String = lawUrl.Split("#")
        Dim totText As String = ""

        If totLawName.Length > 0 AndAlso totLawName.IndexOf("「") >= 0 Then totLawName = totLawName.Substring(totLawName.IndexOf("「") + 1)
        If totLawName.Length > 0 AndAlso totLawName.IndexOf("」") >= 0 Then totLawName = totLawName.Substring(0, totLawName.IndexOf("」"))

        For i As Integer = 0 To nodeITem.Length - 1
            Dim LawName As String = nodeITem(i)

            ' Drops a parenthesised suffix, e.g. "도로법(법률)" becomes "도로법". The check is > 0, so a
            ' name that starts with "(" is left as it is.
            If LawName.IndexOf("(") > 0 Then
                LawName = LawName.Substring(0, LawName.IndexOf("(")).Trim
            End If

            If subTitle.Trim.Length > 0 Then
                subTitle = subTitle.Trim & ", "
            End If

            subTitle &= LawName.Trim

            ' Fetches the body text of the given article for this law name. contentsList and
            ' altTarget are read straight afterwards, so the call supplies them.
            lawContentsSearch.updateSelectedOriginalContents(jo_articleNo, jo_articleNo_desc, prom_date, "BODY", LawName.Trim, contentsList, altTarget, False)

            ' Each non-blank altTarget is appended to totText, comma-separated, and the total is
            ' handed to updateHwpData at the end.
            If altTarget.Trim.Length > 0 Then
                If totText.Trim.Length > 0 Then totText &= ","
                totText &= altTarget.Trim
            End If

            For Each str As String In contentsList
                ' Only when a matching index exists for this law name, every occurrence of that
                ' index in the text is wrapped in the revision mark tag pair at row 5. If the '#'
                ' list is shorter than the name list, the later names get no marks.
                If i < joIndexITem.Length Then
                    str = str.Replace(joIndexITem(i), RevisionResouce.REV_MARKTAG_PAIR(5, 0) & joIndexITem(i) & RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                End If

                titleList.Add(str)
            Next

        Next

        ' If earlier nodes already wrote text, a new page is started at the end of the file. This
        ' is what gives each exported node its own page when a root's children are exported one by
        ' one.
        If requestHwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
            Call requestHwpCtrl.UtilHwp.MoveFileEnd(False)
            Call requestHwpCtrl.UtilHwp.addNewPage(True)
        End If

        'LawName
        Call requestHwpCtrl.UtilHwp.InsertText(totLawName)
        ' The law name just inserted is selected as a paragraph, so the style, colour and font
        ' calls below apply only to that heading.
        requestHwpCtrl.UtilHwp.MoveParaBegin()
        requestHwpCtrl.UtilHwp.SelectPara()

        requestHwpCtrl.UtilHwp.ApplyStyle(11, False)
        requestHwpCtrl.UtilHwp.setFontColor(System.ConsoleColor.Black, "", False)
        requestHwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2, False, False, False, "")

        ' Moves the caret back out of the selection before the blank lines, so the body does not
        ' inherit the heading format through a replaced selection.
        requestHwpCtrl.UtilHwp.MoveParaEnd()

        Call requestHwpCtrl.UtilHwp.InsertEnter(True)
        Call requestHwpCtrl.UtilHwp.InsertEnter(True)

        ' Writes the collected article texts after the heading, together with the joined alternate
        ' targets.
        lawContentsSearch.updateHwpData(requestHwpCtrl, "BODY", titleList.ToArray, totText)


    End Sub

    Private Sub txt_joIndexDesc_keyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_joIndexDesc.KeyUp
        ' Searches only on Enter, and only when the article box is not blank.
        If e.KeyCode = Keys.Enter And txt_joIndexDesc.Text.Trim.Length > 0 Then
            findRefer()
        End If
    End Sub
    Private Sub txt_lawName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_lawName.EditValueChanged
        ' A law id picked from the popup no longer matches once the law name is edited, so it is
        ' cleared.
        gv_select_ls_id = ""
    End Sub

    Private Sub btn_findRefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findRefer.Click
        findRefer()
    End Sub

    Private Sub tree_referLawList_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles tree_referLawList.NodeCellStyle
        '법령명에 배경색은 입히고 조문 set은 색을 입히지않는다.
        If e.Node.ParentNode Is Nothing Then
            ' Root nodes are laws: yellow background and the bold font. Child article sets keep
            ' the default background.
            e.Appearance.BackColor = Color.Yellow
            e.Appearance.Font = lawNodeFont_
        Else
            e.Appearance.Font = joNodeFont_
        End If
    End Sub

    Private Sub btn_findLaw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findLaw.Click
        Call openLawSelectPop()
    End Sub

    Private Sub txt_lawName_keyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_lawName.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Requires at least 2 characters before opening the law selection popup.
            If txt_lawName.Text.Trim.Length < 2 Then
                Call MessageHelper.openMessageBox("검색어를 2자이상으로 입력하세요.")
                Exit Sub
            End If

            Call openLawSelectPop()
        End If
    End Sub


    Private Sub btn_vewHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call openHwpView()
    End Sub

    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click

        Call saveExcel()

    End Sub

    Private Sub btnSaveHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Call saveHwp()
    End Sub

    Private Sub saveHwp()

        Using hwpCtrl As New LEHwpEdit
            Try



                ' The default file name uses the .hwpx extension, while openHwpView uses .hwp.
                saveFD.Filter = UtilUI.FilterString(UtilUI.FilterType.HWP)
                saveFD.FileName = defaultFileName_gv & ".hwpx"

                ' The user chooses the target path first, so cancelling skips the document build
                ' entirely.
                If UtilUI.SaveFile(saveFD.FileName, UtilUI.FilterType.HWP, saveFD.FileName, Nothing) <> Windows.Forms.DialogResult.OK Then Exit Sub

                Dim hwpText As String = getSelectedReferData()

                ' Nothing means no node was focused, so nothing is saved.
                If hwpText Is Nothing Then Exit Sub
                hwpCtrl.SetData(hwpText, False)
                hwpCtrl.UtilHwp.SaveAs(saveFD.FileName)
                ' Opens the saved file with the shell's default application.
                If saveFD.FileName.Length > 0 Then Process.Start(saveFD.FileName)

            Catch ex As Exception
                ' Any failure, including template, build or save errors, is reported in a message
                ' box instead of being thrown.
                Call MessageHelper.openMessageBox(ex.Message)
            End Try
        End Using
    End Sub

    Private Sub saveExcel()
        Dim totNodeCount As Integer
        If Not tree_referLawList.Nodes Is Nothing AndAlso tree_referLawList.Nodes.Count > 0 Then
            ' Only acts as a has-rows flag; the real row count comes from the tree in the loop
            ' below.
            totNodeCount = 1

        End If

        If totNodeCount > 0 Then

            LoadingHelper.NowLoading("상하위조문 검색결과 저장", "상하위조문 검색결과를 엑셀파일로 저장합니다.")
            ' The progress range is the root count plus 5, stepped once per root.
            LoadingHelper.ProgressBarInitSecond(0, tree_referLawList.Nodes.Count + 5, 1)

            Dim headerList As New List(Of ExcelCellData)

            ' Three columns whose widths are 30, 450 and 600: number, law name and article.
            headerList.Add(New ExcelCellData(30, "번호"))
            headerList.Add(New ExcelCellData(450, "법령명"))
            headerList.Add(New ExcelCellData(600, "조문"))


            Dim excelDataList As New List(Of List(Of ExcelCellData))


            For i As Integer = 0 To tree_referLawList.Nodes.Count - 1

                Dim totNode As TreeListNode = tree_referLawList.Nodes(i)
                Try

                    ' The number column is 1-based and counts root rows only; child rows leave it
                    ' blank.
                    Dim index As Integer = i + 1

                    Dim row_totLawName As String = totNode.GetDisplayText(0)
                    Dim row_LawName As String = totNode.GetDisplayText(1)

                    If row_totLawName.Length > 0 AndAlso row_totLawName.IndexOf("「") >= 0 Then row_totLawName = row_totLawName.Substring(row_totLawName.IndexOf("「") + 1)
                    If row_totLawName.Length > 0 AndAlso row_totLawName.IndexOf("」") >= 0 Then row_totLawName = row_totLawName.Substring(0, row_totLawName.IndexOf("」"))

                    ' For a root row the text after the first '-' is dropped. This only happens
                    ' when '-' is not the first character.
                    If row_LawName.IndexOf("-") > 0 Then row_LawName = row_LawName.Substring(0, row_LawName.IndexOf("-")).Trim


                    LoadingHelper.ProgressBarPerformStep("")

                    Dim rowDataList As New List(Of ExcelCellData)

                    rowDataList.Add(New ExcelCellData(UtilString.xmlEncoding(index)))
                    rowDataList.Add(New ExcelCellData(UtilString.xmlEncoding(row_totLawName)))
                    rowDataList.Add(New ExcelCellData(UtilString.xmlEncoding(row_LawName)))

                    excelDataList.Add(rowDataList)

                    If Not totNode.Nodes Is Nothing AndAlso totNode.Nodes.Count > 0 Then
                        For Each childNode As TreeListNode In totNode.Nodes
                            row_totLawName = childNode.GetDisplayText(0)
                            row_LawName = childNode.GetDisplayText(1)

                            If row_totLawName.Length > 0 AndAlso row_totLawName.IndexOf("「") >= 0 Then row_totLawName = row_totLawName.Substring(row_totLawName.IndexOf("「") + 1)
                            If row_totLawName.Length > 0 AndAlso row_totLawName.IndexOf("」") >= 0 Then row_totLawName = row_totLawName.Substring(0, row_totLawName.IndexOf("」"))

                            Dim totName As String = UtilString.xmlEncoding(row_totLawName)
                            Dim JoName As String = ""

                            ' Several articles in one cell are joined with "<br>", e.g. "제3조, 제5조"
                            ' becomes "제3조<br>제5조". Each part is XML-encoded before joining, so
                            ' the break tags stay unencoded.
                            If row_LawName.IndexOf(",") > 0 Then
                                Dim _jo() As String = row_LawName.Split(",")
                                For Each _joNo As String In _jo
                                    If JoName.Length > 0 Then JoName &= "<br>"
                                    JoName &= UtilString.xmlEncoding(_joNo.Trim)
                                Next
                            Else
                                JoName = UtilString.xmlEncoding(row_LawName)
                            End If


                            rowDataList = New List(Of ExcelCellData)


                            ' Child rows are marked GRAY and have an empty number cell, which
                            ' keeps them apart from their law's row.
                            rowDataList.Add(New ExcelCellData("", ExcelCellData.ExcelCellColor.None, ExcelCellData.ExcelCellColor.GRAY))
                            rowDataList.Add(New ExcelCellData(totName, ExcelCellData.ExcelCellColor.None, ExcelCellData.ExcelCellColor.GRAY))
                            rowDataList.Add(New ExcelCellData(JoName, ExcelCellData.ExcelCellColor.None, ExcelCellData.ExcelCellColor.GRAY))

                            excelDataList.Add(rowDataList)
                        Next
                    End If

                Catch ex As ThreadInterruptedException
                Catch ex As ThreadAbortException
                Catch ex As Exception
                    ' On the last root the Finally block already closes the dialog, so it is
                    ' closed here only for earlier roots before rethrowing.
                    If i < tree_referLawList.Nodes.Count - 1 Then LoadingHelper.LoadingClose()
                    Throw ex
                Finally
                    LoadingHelper.ProgressBarPerformStepAdd(100, "")
                    ' The loading dialog closes after the last root, before the Excel file is
                    ' written.
                    If i = tree_referLawList.Nodes.Count - 1 Then LoadingHelper.LoadingClose()
                End Try

            Next


            ' The sheet title includes the current law name and article search texts.
            UtilExcel.saveExcel(saveFD, "상하위조문 검색결과 목록 저장(" & txt_lawName.Text & " - " & txt_joIndexDesc.Text & ")", headerList, excelDataList, False)
        Else
            Call MessageHelper.openMessageBox("저장할 목록이 없습니다.")
        End If
    End Sub

    Private Sub treeReferLawList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tree_referLawList.DoubleClick
        Call openHwpView()

        ' Expands every node after the viewer is opened.
        tree_referLawList.ExpandAll()
    End Sub

    Private Sub openHwpView()

        ' May be Nothing when no node is focused; that value is passed to the viewer as it is.
        Dim selectedText As String = getSelectedReferData()
        Dim hwpView As New frmHwpViewPop("상하위조문 검색 결과", selectedText, defaultFileName_gv & ".hwp")
        LawUtilCom.FormShow(hwpView, parentForm_, False, False)

    End Sub

    ''' <summary>
    ''' 제6 번호 [정수], [정수], 정수....
    ''' </summary>
    ''' <remarks></remarks>
    Public Function parseJoIndexList(ByVal joIndexDesc As String) As List(Of String)

        ' Normalised indices are kept ordered here. Each new item is inserted before the first
        ' entry found to rank after it, or appended if none does.
        Dim indexList As New List(Of String)
        Dim item As String = joIndexDesc

        For Each reqITem As String In item.Split(",")
            Dim strITem As String = reqITem.Trim

            ' A leading "본문" is removed, so "본문 제3조" is treated like "제3조".
            If strITem.IndexOf("본문") = 0 Then strITem = strITem.Replace("본문", "").Trim

            ' Items containing "부칙" are kept unchanged apart from trimming.
            If strITem.IndexOf("부칙") >= 0 Then

            ElseIf strITem.IndexOf("별표") = 0 Or strITem.IndexOf("별지") >= 0 Or strITem.IndexOf("서식") >= 0 Then
                strITem = IndexParser.fixAttIndexDesc(strITem)
            Else
                Dim idxList As List(Of Integer) = UtilString.getMatchDigits(strITem)

                If idxList Is Nothing OrElse idxList.Count <= 0 Then
                    '숫자 패턴이 없을때.
                Else
                    ' Rebuilt from the digits found. The unit is read from the raw item in the
                    ' order 편, 장, 절, 관, with 조 as the fallback. If the digits found are 3 and 2,
                    ' "3조의2" becomes "제3조의2".
                    strITem = "제" & idxList(0)

                    If reqITem.IndexOf("편") >= 0 Then
                        strITem &= "편"
                    ElseIf reqITem.IndexOf("장") >= 0 Then
                        strITem &= "장"
                    ElseIf reqITem.IndexOf("절") >= 0 Then
                        strITem &= "절"
                    ElseIf reqITem.IndexOf("관") >= 0 Then
                        strITem &= "관"
                    Else
                        strITem &= "조"
                    End If

                    If idxList.Count > 1 Then
                        strITem &= "의" & idxList(1)
                    End If
                End If

            End If

            Dim findIndex As Integer = -1
            strITem = strITem.Trim

            Dim searchLevelList As New List(Of String)
            Dim searchLawPartList As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(strITem, searchLevelList, searchLawPartList)

            For indx As Integer = 0 To indexList.Count - 1
                Dim matchDigit As List(Of Integer) = UtilString.getMatchDigits(indexList(indx))
                Dim levelList As New List(Of String)
                Dim lawPartList As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(indexList(indx), levelList, lawPartList)

                ' An item of a greater part type is inserted before the first entry of a smaller
                ' one. Within the same part type, the first level's digits are compared position
                ' by position.
                If searchLawPartList.Count > 0 And lawPartList.Count > 0 Then
                    If searchLawPartList(0) > lawPartList(0) Then
                        findIndex = indx
                        Exit For
                    ElseIf searchLawPartList(0) = lawPartList(0) Then
                        If levelList.Count > 0 And searchLevelList.Count > 0 Then
                            Dim currDigi As List(Of Integer) = UtilString.getMatchDigits(levelList(0))
                            Dim searchDigit As List(Of Integer) = UtilString.getMatchDigits(searchLevelList(0))

                            ' The search is inserted before the first entry with a larger digit at
                            ' the first differing position. Example: with ["제3조", "제7조"], "제5조"
                            ' passes 3 and stops at 7, so it is inserted at 1. "제3조의2" never beats
                            ' "제3조" because the digits match up to the shorter one, so it goes
                            ' after it.
                            For i As Integer = 0 To currDigi.Count - 1
                                If searchDigit.Count <= i Then
                                    '숫자가 같을경우. 
                                    Exit For
                                End If

                                If currDigi(i) > searchDigit(i) Then
                                    findIndex = indx
                                    Exit For
                                ElseIf currDigi(i) = searchDigit(i) Then
                                    '다음 자리 숫자로 이동
                                Else
                                    '크기 비교가 되었음.
                                    Exit For
                                End If
                            Next

                            If findIndex >= 0 Then Exit For

                        End If
                    End If
                End If

            Next

            ' An exact duplicate string is skipped, so repeated items appear once.
            If indexList.Contains(strITem.Trim) = False Then
                '찾은 Index가 있을때만 insert
                If findIndex >= 0 Then
                    indexList.Insert(findIndex, strITem.Trim)
                Else
                    indexList.Add(strITem.Trim)
                End If

            End If
        Next


        Return indexList
    End Function

    Public Function parseBodyContextPartList(ByVal workspaceDataList_part As LawViewMainList, ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String, ByVal DOWNLOAD_URL As String) As List(Of Biz.Structure.LawPart)

        ' The styled HWP from the file server is tried first. The body is downloaded over HTTP
        ' only when that gives nothing.
        Dim docContext As String = FileServerLoadUtil.downloadStyledHwpFromServer(LawTopType.LAW, LS_ID, LSI_SEQ, EF_YD, LawMainDataWorkType.ORIGIN)

        If docContext Is Nothing OrElse docContext.Trim.Trim.Length = 0 Then
            ' The server path is built as /lsi/BODY/{LS_ID}_{LSI_SEQ}_{EF_YD}.
            ' workspaceDataList_part only supplies the IsKlawDowload flag for this download.
            Dim downUrl As String = "/lsi/BODY/" & LS_ID & "_" & LSI_SEQ & "_" & EF_YD
            Dim downFileName As String = UtilHttpWeb.HttpKlawFileDownLoad(DOWNLOAD_URL, downUrl, workspaceDataList_part.LawViewMainLawDataList.IsKlawDowload, Nothing)

            If downFileName IsNot Nothing AndAlso downFileName.Trim.Trim.Length > 0 Then
                Dim ext As String = System.IO.Path.GetExtension(downFileName)

                ' The downloaded file's extension picks the reader. Any extension other than .xml
                ' or .hwp leaves docContext empty, so Nothing is returned below.
                If ext = ".xml" Then
                    docContext = UtilContents.XmlToString(downFileName)
                    ' "ERROR" is the failure value checked for after the XML conversion; it is
                    ' reported and Nothing is returned.
                    If docContext = "ERROR" Then
                        Call MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                        Return Nothing
                    End If
                ElseIf ext = ".hwp" Then
                    Using qHwp As New LEHwpEdit
                        Try
                            qHwp.UtilHwp.Open(downFileName, UtilHwpCtrl.OpenModeType.Opening, False)
                            docContext = qHwp.UtilHwp.GetData(False)
                        Catch ex As Exception
                            Throw ex
                        End Try
                    End Using
                End If

            End If
        End If

        ' An empty body from every source gives Nothing, not an empty list.
        If docContext Is Nothing OrElse docContext.Trim.Length = 0 Then
            Return Nothing
        End If

        Dim kWordParser As New KlawDocParser
        ' The parsed document's law part list is returned as it stands after parsing.
        kWordParser.parseDocument(docContext, False)

        Return kWordParser.m_law_list
    End Function
End Class
