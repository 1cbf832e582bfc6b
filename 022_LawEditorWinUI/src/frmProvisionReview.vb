' Builds a review form listing law citations and glossary terms found in the bill's body text, and
' turns each one into a hyperlink in the open HWP editor. On load, SetLaw parses HwpData into
' revCoreData, SetListColumn binds an empty six-column table to the grid, DataSet fills it, and
' ProvisionLink writes the links into the document. Every step shares the DataTable held as
' GrdPRList.DataSource. The grid's find link later jumps the editor to a row's text.
Imports System.IO
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

Public Class frmProvisionReview
    ''' <summary>
    ''' Owner is not yet set while the field initializer runs, so Load reads it again before
    ''' anything uses frmMain.
    ''' </summary>
    Dim frmMain As frmMain = CType(Owner, frmMain)

    Public revCoreData As RevCoreData = New RevCoreData()

    ''' <summary>
    ''' Raw document text that SetLaw parses; it must be assigned before the form loads.
    ''' </summary>
    Public Property HwpData As String

    Private Sub ProvisionReview_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            frmMain = CType(Owner, frmMain)


            '법안 설정
            SetLaw()

            '컬럼 세팅
            SetListColumn()

            '조문정보 가져옴
            DataSet()

            ' Runs after DataSet because it walks the rows DataSet produced and edits the document
            ' at their paragraph positions.
            ProvisionLink()

            frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.MoveToBegin()

        Catch tae As System.Threading.ThreadAbortException
        Catch tie As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt are swallowed silently; any other failure is shown and
            ' the loading dialog is closed, since DataSet or ProvisionLink may have left it open.
            MessageHelper.openMessageBox(ex.ToString())
            LoadingHelper.LoadingClose()
        End Try

    End Sub

    Private Sub test()
        For Each part As LawPart In revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
            If part.m_ctxt_cont Is Nothing = False Then
                MessageBox.Show(part.m_ctxt_cont, "법령안편집기")
            End If

        Next

    End Sub

    ''' <summary>
    ''' 컬럼 세팅
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetListColumn()

        ' Columns: cnt is the row number, val1 the part index, val2 the cited text, val3 the
        ' find-link caption, val4 the URL, and val5 either a paragraph position or the marker
        ' "word".
        Dim dt As New DataTable
        Dim datacolumn As New DataColumn

        '1
        datacolumn = New DataColumn
        datacolumn.ColumnName = "cnt"
        datacolumn.DataType = GetType(Integer)
        dt.Columns.Add(datacolumn)
        '2
        datacolumn = New DataColumn
        datacolumn.ColumnName = "val1"
        dt.Columns.Add(datacolumn)
        '3
        datacolumn = New DataColumn
        datacolumn.ColumnName = "val2"
        dt.Columns.Add(datacolumn)
        '4
        datacolumn = New DataColumn
        datacolumn.ColumnName = "val3"
        dt.Columns.Add(datacolumn)
        '5
        datacolumn = New DataColumn
        datacolumn.ColumnName = "val4"
        dt.Columns.Add(datacolumn)
        '6
        datacolumn = New DataColumn
        datacolumn.ColumnName = "val5"
        dt.Columns.Add(datacolumn)

        GrdPRList.DataSource = dt

    End Sub

    ''' <summary>
    ''' Adds one citation row; cnt is ByRef so numbering continues across calls and into DataSet's
    ''' term rows.
    ''' </summary>
    Private Sub DataTableAdd(ByVal PartSPLITCNT As String, ByRef table As DataTable, ByRef cnt As Integer, ByVal part As LawPart)

        Dim row As DataRow

        Dim PARTSTR As String = ChkPartJo(PartSPLITCNT)

        Dim modiPartName As String

        ' A bare "「name」" loses its brackets; "「name」 article" becomes "name/article", e.g. "「민법」
        ' 제3조" splits on 」 into "「민법" and " 제3조", giving "민법/제3조".
        If PARTSTR.EndsWith("」") Then
            modiPartName = PARTSTR.Substring(1, PARTSTR.Length - 2)
        Else
            Dim modiPartNames() = PARTSTR.Split("」")
            Dim modiPartName1 As String = modiPartNames(0).Substring(1, modiPartNames(0).Length - 1)
            Dim modiPartName2 As String = modiPartNames(1).Substring(1, modiPartNames(1).Length - 1)

            modiPartName = String.Format("{0}/{1}", modiPartName1, modiPartName2)
        End If

        Dim http4 As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawViewAddr, HttpWebHelper.HttpWebServerType.Law_nEdit)

        http4.WebParameter.Add("LS_NM", modiPartName)
        ' The lookup's first cell, when present, replaces the fixed "법령" path segment of the
        ' law.go.kr URL.
        Dim result4 As DataTable = http4.HttpWebRequest

        row = table.NewRow
        row.Item(0) = cnt
        row.Item(1) = LawUtil.GetFullLawPartIdx(part)
        row.Item(2) = PARTSTR
        row.Item(3) = "찾기"
        If result4 Is Nothing Then
            row.Item(4) = String.Format(ProductData.LINK_LAW_GO_KR & "/법령/{0}", modiPartName)
        Else
            row.Item(4) = String.Format(ProductData.LINK_LAW_GO_KR & "/{0}/{1}", result4.Rows(0).Item(0), modiPartName)
        End If


        ' The paragraph position is stored so ProvisionLink can move the caret there before
        ' searching.
        row.Item(5) = part.m_pos_para

        cnt += 1
        table.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' 데이터 삽입
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataSet()

        Dim dt As DataTable = GrdPRList.DataSource

        Dim sPath As String = UtilFolder.GetConfigFolder
        Dim filePath As String = String.Format("{0}\{1}", sPath, "Jomun.txt")

        ' Jomun.txt is read in full first, so the file is closed before any document analysis
        ' starts.
        Dim srJMU As StreamReader = New StreamReader(filePath, System.Text.Encoding.Default)
        Dim JWList As New List(Of String)


        Dim cnt As Integer = 1

        Try
            Do While srJMU.Peek >= 0
                JWList.Add(srJMU.ReadLine)
            Loop
        Finally
            srJMU.Close()
        End Try

        LoadingHelper.NowLoading("조문검토", "본문에서 검토할 대상을 분석하고 있습니다.", False, False)
        LoadingHelper.ProgressBarInitSecond(0, Me.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count, 1)

        ' Phase one: every segment after an opening 「 in a part's text becomes a citation row.
        For Each part As LawPart In Me.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

            LoadingHelper.ProgressBarPerformStep("")

            If part.m_ctxt_cont Is Nothing = False Then
                If part.m_ctxt_cont.Contains("「") And part.m_ctxt_cont.Contains("」") Then

                    ' When the text starts with 「 the first split piece is empty, so both branches
                    ' end up processing pieces from index 1 onward.
                    If part.m_ctxt_cont.StartsWith("「") Then
                        Dim partSPLITs = part.m_ctxt_cont.Split("「")
                        If partSPLITs.Length = 1 Then
                            DataTableAdd(partSPLITs(0), dt, cnt, part)
                        Else
                            For i As Integer = 1 To partSPLITs.Length - 1
                                DataTableAdd(partSPLITs(i), dt, cnt, part)
                            Next
                        End If
                    Else
                        Dim partSPLITs = part.m_ctxt_cont.Split("「")
                        If partSPLITs.Length = 2 Then
                            DataTableAdd(partSPLITs(1), dt, cnt, part)
                        Else
                            For i As Integer = 1 To partSPLITs.Length - 1
                                DataTableAdd(partSPLITs(i), dt, cnt, part)
                            Next
                        End If

                    End If

                End If
            End If

        Next


        LoadingHelper.LoadingClose()

        ' Snapshot of the citation texts from phase one; phase two checks terms against this list
        ' only, not against rows it adds itself.
        Dim pedList As New List(Of String)

        For i As Integer = 0 To dt.Rows.Count - 1
            pedList.Add(dt.Rows(i).Item(2))
        Next

        LoadingHelper.NowLoading("조문검토", "조문검토 데이터를 가져오고 있습니다.", False, False)
        LoadingHelper.ProgressBarInitSecond(0, JWList.Count, 1)

        For n As Integer = 0 To JWList.Count - 1

            LoadingHelper.ProgressBarPerformStep("")

            ' Each Jomun.txt line needs a term and a URL separated by a tab, since both arrJW(0)
            ' and arrJW(1) are read.
            Dim arrJW() As String = JWList(n).Split(vbTab)


            For Each part As LawPart In Me.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
                If part.m_ctxt_cont Is Nothing = False Then

                    ' A term gets a row only for the first part that contains it and only if no
                    ' citation already covers it, so each term adds at most one row.
                    If part.m_ctxt_cont.Contains(arrJW(0)) Then

                        Dim PartFined As String = pedList.Find(Function(x As String) x.Contains(arrJW(0)))

                        If PartFined Is Nothing Then

                            Dim row As DataRow
                            row = dt.NewRow
                            row.Item(0) = cnt
                            row.Item(1) = LawUtil.GetFullLawPartIdx(part)
                            row.Item(2) = arrJW(0)
                            row.Item(3) = "찾기"
                            Dim Url As String = arrJW(1)

                            row.Item(4) = Url
                            ' "word" in val5 takes the place of a paragraph position and makes
                            ' ProvisionLink link every occurrence instead of one in place.
                            row.Item(5) = "word"

                            cnt += 1
                            dt.Rows.Add(row)

                            Exit For
                        End If

                    End If
                End If
            Next

        Next

        LoadingHelper.LoadingClose()

        GrdPRList.DataSource = dt

    End Sub

    ''' <summary>
    ''' Returns "「name」" cut at the first 」, followed by the first item IndexParser reports when the
    ''' text holds "」 제" and the parser finds any item.
    ''' </summary>
    Private Function ChkPartJo(ByVal part As String) As String

        If part.Contains("」 제") Then

            Dim indexParts As New List(Of String)
            Dim lawPartItemTypes As New List(Of LawPartType)

            IndexParser.PARSE_ITEM_FROM_ROW(part, indexParts, lawPartItemTypes)

            Dim PartSPLIT() = part.Split("」")

            If indexParts.Count = 0 Then
                Return String.Format("「{0}」", PartSPLIT(0))
            Else
                Return String.Format("{0} {1}", String.Format("「{0}」", PartSPLIT(0)), indexParts(0))
            End If

        Else

            Dim PartSPLIT() = part.Split("」")

            Return String.Format("「{0}」", PartSPLIT(0))

        End If

    End Function

    Private Sub SetLaw()


        Dim lawParser As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.RevOrgData, LawViewType.ViewMainList, True)


        ' Fills revCoreData, whose ModifiedPart.PartLawList DataSet then iterates.
        lawParser.toObject(HwpData, False, False)

    End Sub

    Private Sub ProvisionLink()

        Dim dt As DataTable = GrdPRList.DataSource

        LoadingHelper.NowLoading("조문검토", "본문에서 검토할 대상을 분석하고 있습니다.", False, False)
        LoadingHelper.ProgressBarInitSecond(0, dt.Rows.Count, 1)

        For Each dr As DataRow In dt.Rows

            LoadingHelper.ProgressBarPerformStep("")

            Dim GubunStr As String = dr.Item("val5")
            ' Term rows need a "?" in their URL, because the second piece after splitting on it is
            ' always read.
            If GubunStr = "word" Then
                'hwp 일때

                Dim modiPartName As String = dr.Item("val4")
                Dim modiPartNames() = modiPartName.Split("?")

                '링크 세팅
                frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.setHyperLinkAll(dr.Item("val2"), String.Format("{0}\?{1}", modiPartNames(0), modiPartNames(1)))

            Else

                '커서 위치 옮김
                frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.SetPos(0, dr.Item("val5"), 0)

                '찾기
                frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.findText(dr("val2"), UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN, UtilHwpCtrl.SEARCH_SCOPE.SS_CURRENT_FILE, "")

                '찾은 내용 제거
                frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.Delete()

                '링크 세팅
                frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.setHyperlinkInline(dr.Item("val2"), dr.Item("val4"), 1)

            End If

        Next

        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' 찾기 클릭 이벤트
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RepositoryItemHyperLinkEdit6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemHyperLinkEdit6.Click

        '포커스된 데이터 겟

        Dim dt As DataTable = GrdPRList.DataSource
        ' Uses the data-source index rather than the view row, so the lookup stays correct if the
        ' grid is sorted or filtered.
        Dim row As Integer = GridView2.GetFocusedDataSourceRowIndex
        Dim dr As DataRow = dt.Rows(row)

        ' Searches down from the current caret, so repeated clicks on the same row move to later
        ' occurrences.
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.findText(dr(2), UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN, UtilHwpCtrl.SEARCH_SCOPE.SS_CURRENT_FILE, "")
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevOrgData).UtilHwp.MoveCurrentCaret()

    End Sub

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn2.Click

        Me.Close()
    End Sub
End Class
