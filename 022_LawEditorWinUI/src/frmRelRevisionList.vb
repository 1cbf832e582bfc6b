' Lists the laws affected by an other-law (타법) or batch (일괄) revision and builds their revision
' text. The grid is bound to the workspace's RelRevLw table, and the workspace's Tabeob law list
' is kept in the same order as the table rows by index. Moving, deleting or adding entries changes
' the table and that list together, and deletion and moves renumber column 0. Double-clicking a
' row loads that law on first use: its body (XML or HWP), an empty 부칙 entry and its 별표/서식 list. It
' then pushes the main and table texts into the owner's editors, with word replacements and
' colours taken from the RelRevWord table. RevContentCreate turns each row's column 6 text into
' numbered revision text, and the form expects to be owned by a frmMain.
Imports System.IO
Imports System.Threading
Imports DevExpress.Utils
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Partial Public Class frmRelRevisionList
    ''' <summary>
    ''' Column 4 key of the row last opened by double-click; RowStyle highlights the matching row
    ''' and does nothing while this is blank.
    ''' </summary>
    Public Property LawIDNow As String = ""
    Public Property lawViewType As LawViewType
    ''' <summary>
    ''' Shared workspace: the form reads and edits its RelRevLw and RelRevWord tables and its Tabeob
    ''' law list.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Set on every mouse-down so the double-click handler can hit-test the point pressed; until
    ''' then it is (0,0).
    ''' </summary>
    Dim mMouseHitPoint As Point

    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        '전역적으로 사용되는 컨트롤러의 변수들을 정의
        LawUtilCom.LawFormInit(Me.Controls)
        ' Wired by hand because GridView1_MouseDown has no Handles clause; without it the
        ' double-click would always hit-test the default point.
        AddHandler GridView1.MouseDown, AddressOf GridView1_MouseDown
    End Sub

    Private Sub frmRelRevisionList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '타법개정,일괄개정 인 경우 해당타이틀로 변경해준다.
        If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.lngjob Then
            Me.Text = "일괄개정 법령목록"
            GridColumn1.Caption = "조번호"
            GroupControl1.Text = "일괄개정 법령목록"
            BtnRevConSampling.Text = "일괄개정 개정문 작성"
        End If

        ' Binds the grid straight to the RelRevLw table object, so RowUp, RowDown and delete edit
        ' this same object in place.
        GrdRelvisionLwList.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw)
    End Sub

    ''' <summary>
    ''' Moves the focused row one place up, swapping it with the row above in both the Tabeob list
    ''' and the DataTable.
    ''' </summary>
    Private Sub RowUp()
        Dim tmptable As DataTable = CType(GrdRelvisionLwList.DataSource, DataTable)
        Dim focusedIndex As Integer = GridView1.GetFocusedDataSourceRowIndex


        Dim orirownum As Integer = 0
        ' Exits on the first row (0) and when nothing is focused (-1), so orirownum is always a
        ' valid row.
        If focusedIndex > 0 Then
            orirownum = focusedIndex - 1
        Else
            Exit Sub
        End If


        Dim row As DataRow
        Dim rowa2 As DataRow

        Dim tmptrans As LawViewMainLawData
        ' Column 4 holds the key used to find the law object; the list index and the table row
        ' index are assumed to match.
        tmptrans = workspaceDataList.GetLawViewMainDataTabeobItem(tmptable.Rows(orirownum)(4))
        '첫번째 list의 라인을 position 변경해준다
        workspaceDataList.LawViewMainDataListTabeob.Remove(tmptrans)
        ' Example: the list is [A,B,C] with C focused (focusedIndex=2). Removing B gives [A,C], and inserting
        ' at 2 gives [A,C,B].
        workspaceDataList.LawViewMainDataListTabeob.Insert(focusedIndex, tmptrans)

        ' NewRow rows are never added to the table; they only hold copies of the two ItemArrays so
        ' the swap does not overwrite one before it is read.
        row = tmptable.NewRow
        row.ItemArray = tmptable.Rows(orirownum).ItemArray


        rowa2 = tmptable.NewRow
        rowa2.ItemArray = tmptable.Rows(focusedIndex).ItemArray

        tmptable.Rows(focusedIndex).ItemArray = row.ItemArray
        tmptable.Rows(orirownum).ItemArray = rowa2.ItemArray
        ' Moves the focus along with the row, so pressing Up again keeps moving the same law.
        GridView1.MovePrev()
        ' Rewrites column 0 as 1..n after the swap, so the numbers stay in display order: after
        ' swapping rows 2 and 3 they read 1,2,3 again rather than 1,3,2.
        For g As Integer = 0 To tmptable.Rows.Count - 1
            tmptable.Rows(g)(0) = g + 1
        Next
    End Sub
    ''' <summary>
    ''' Mirror of RowUp: swaps the focused row with the row below in the Tabeob list and the
    ''' DataTable, then moves the focus down.
    ''' </summary>
    Private Sub RowDown()

        Dim tmptable As DataTable = CType(GrdRelvisionLwList.DataSource, DataTable)

        Dim focusedIndex As Integer = GridView1.GetFocusedDataSourceRowIndex
        Dim orirownum As Integer = 0
        If tmptable.Rows.Count = 0 Then
            Exit Sub
        End If
        ' Exits on the last row, because there is no row below to swap with.
        If focusedIndex >= tmptable.Rows.Count - 1 Then
            Exit Sub
        End If
        orirownum = focusedIndex + 1
        Dim tmptrans As LawViewMainLawData
        tmptrans = workspaceDataList.GetLawViewMainDataTabeobItem(tmptable.Rows(orirownum)(4))
        workspaceDataList.LawViewMainDataListTabeob.Remove(tmptrans)
        ' Example: the list is [A,B,C] with A focused (focusedIndex=0). Removing B gives [A,C], and inserting
        ' at 0 gives [B,A,C].
        workspaceDataList.LawViewMainDataListTabeob.Insert(focusedIndex, tmptrans)

        Dim rowa1 As DataRow
        Dim rowa2 As DataRow
        ' Same holding-row swap as in RowUp, with the row below as the other side.
        rowa1 = tmptable.NewRow
        rowa1.ItemArray = tmptable.Rows(orirownum).ItemArray
        rowa2 = tmptable.NewRow
        rowa2.ItemArray = tmptable.Rows(focusedIndex).ItemArray

        tmptable.Rows(focusedIndex).ItemArray = rowa1.ItemArray
        tmptable.Rows(orirownum).ItemArray = rowa2.ItemArray
        GridView1.MoveNext()
        For g As Integer = 0 To tmptable.Rows.Count - 1
            tmptable.Rows(g)(0) = g + 1
        Next
    End Sub
    Private Sub BtnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnUp.Click
        RowUp()
    End Sub
    Private Sub BtnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDown.Click
        RowDown()
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Deletes the focused law from the Tabeob list and from RelRevLw, rebinds the grid, then
    ''' renumbers column 0 from 1.
    ''' </summary>
    Private Sub RepositoryItemHyperLinkEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemHyperLinkEdit1.Click
        Dim tmptable As DataTable = CType(GrdRelvisionLwList.DataSource, DataTable)
        Dim focusedIndex As Integer = GridView1.GetFocusedDataSourceRowIndex
        Dim tmptrans As LawViewMainLawData = workspaceDataList.GetLawViewMainDataTabeobItem(tmptable.Rows(focusedIndex)(4))
        workspaceDataList.LawViewMainDataListTabeob.Remove(tmptrans)
        ' Rows are removed by the focused index, which relies on the list and table sharing the
        ' same order.
        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw).Rows.RemoveAt(focusedIndex)
        GrdRelvisionLwList.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw)

        ' Renumbers tmptable, the object read from the grid before rebinding; after deleting the
        ' second of three rows, numbers 1,3 become 1,2.
        Dim tmpnum As Integer = 1
        For d As Integer = 0 To tmptable.Rows.Count - 1
            tmptable.Rows(d)(0) = tmpnum
            tmpnum += 1
        Next

    End Sub
    Private Sub BtnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAdd.Click
        ' Opens the add dialog modally on the same workspace, so any law it adds lands in the
        ' shared data before this form continues.
        Dim frmelAdd As frmRevisionLwAdd = New frmRevisionLwAdd(workspaceDataList, -1)
        frmelAdd.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the clicked law if needed and fills the owner's Main, Table and RevisionCommand
    ''' editors; a double-click outside a data row does nothing.
    ''' </summary>
    Private Sub GridView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GridView1.DoubleClick
        Dim tmptable As DataTable = CType(GrdRelvisionLwList.DataSource, DataTable)
        Dim focusedIndex As Integer = GridView1.GetFocusedDataSourceRowIndex

        Dim MainLawDataTabeob As LawViewMainLawData = Nothing
        Using tmpLEhwp As New LEHwpEdit
            Try
                Dim relDt As DataTable
                Dim column1() As String
                Dim column2() As String
                ' Uses the point saved at mouse-down; clicks on headers or empty space fail InRow
                ' and are ignored.
                Dim ghiResult As GridHitInfo = Me.GridView1.CalcHitInfo(Me.mMouseHitPoint)
                If ghiResult.InRow Then
                    relDt = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevWord)
                    ' Both arrays start with one empty slot at index 0, and each RelRevWord row is
                    ' appended at the next matching index, so word pairs begin at index 1; with
                    ' two rows the arrays hold 3 entries each.
                    ReDim column1(0)
                    ReDim column2(0)
                    For Each row As DataRow In relDt.Rows
                        ReDim Preserve column1(column1.Length), column2(column1.Length - 1)
                        column1(column1.Length - 1) = row(0)
                        column2(column1.Length - 1) = row(1)
                    Next

                    Dim tmpIntValue As Integer = GridView1.FocusedRowHandle
                    '연계한 법령 다운
                    LoadingHelper.NowLoading("다른 법령 불러오기", "다른 법령 파일을 다운로드하고 있습니다.", False, False)
                    Dim TodayLoadCheck As Boolean = False
                    LoadingHelper.ProgressBarPerformStep("현행법령의 형식을 검사하고 스타일링하고 있습니다.")
                    ' Column 7 is passed as the download path, column 4 as the law key and column
                    ' 1 as the first LawDataAdd argument.
                    Dim tmpstr As String = CType(tmptable.Rows(focusedIndex)(7), String)
                    Dim tmpstr2 As String = CType(tmptable.Rows(focusedIndex)(4), String)
                    Dim tmpstr3 As String = CType(tmptable.Rows(focusedIndex)(1), String)
                    Dim filename As String = Nothing

                    MainLawDataTabeob = workspaceDataList.GetLawViewMainDataTabeobItem(tmpstr2)

                    ' The download, 부칙 entry and attachment steps run only while this law has no
                    ' main data yet; later double-clicks reuse what is loaded.
                    If MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("") Is Nothing Then
                        LoadingHelper.ProgressBarPerformStep("개정법령을 작성하고 있습니다.")
                        Dim ishtml As Boolean = True
                        Dim pathlm As String = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(tmpstr, Nothing, ishtml, Nothing)
                        Dim fileExtension As String = Path.GetExtension(pathlm)
                        ' The download's file extension chooses the reader: XML is converted to a
                        ' string, HWP is opened in a temporary editor.
                        If fileExtension = ".xml" Then
                            ' For XML results, a path containing "eflawdown" is rewritten to
                            ' "eflaw" and downloaded again before conversion.
                            If tmpstr.Contains("eflawdown") Then
                                tmpstr = tmpstr.Replace("eflawdown", "eflaw")
                                ishtml = True
                                pathlm = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(tmpstr, Nothing, ishtml, Nothing)
                            End If
                            filename = FrameWork.Com.UtilContents.XmlToString(pathlm)
                            ' XmlToString signals failure with "ERROR"; the loading window is
                            ' closed before the message so it does not stay open.
                            If filename = "ERROR" Then
                                LoadingHelper.loadingClose()
                                MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                                Exit Sub
                            Else
                                MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(tmpstr3, "본문1", True, filename, tmpstr, tmpstr, LawViewDataFileStateType.None, LawViewDataFileType.XML, LawRevPartType.None, "")
                            End If
                        ElseIf fileExtension = ".hwp" Then
                            ' A temporary editor opens the HWP file only to read its data, and the
                            ' Using block releases it right after.
                            Using revMainContentEdit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                                Try
                                    revMainContentEdit.UtilHwp.Open(pathlm, UtilHwpCtrl.OpenModeType.Normal, False)
                                    filename = revMainContentEdit.UtilHwp.GetData(False)

                                Catch ex As Exception
                                    Throw ex
                                End Try
                            End Using
                            If filename = "ERROR" Then
                                LoadingHelper.loadingClose()
                                MessageHelper.openMessageBox("본문 hwp 데이터 오류입니다.")
                                Exit Sub
                            Else
                                MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(tmpstr3, "본문1", True, filename, tmpstr, tmpstr, LawViewDataFileStateType.None, LawViewDataFileType.HWP, LawRevPartType.None, "")
                            End If
                        End If

                        ' 부칙이없는경우추가: the other law's 수정문 (REVISIONDATA) that 부칙에반영 reads, as the PG 타법 gets it
                        MainLawDataTabeob.LawViewLawSubUtil(LawViewType.BuChick, Nothing).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.Upload, LawViewDataFileType.Hwp)
                        LoadingHelper.ProgressBarPerformStep("")
                        ' Requests the law's 별표/서식 list from the KLaw API, keyed by the law key
                        ' from column 4.
                        Dim hpp As FrameWork.Com.HttpWebHelper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.BylKindView, HttpWebHelper.HttpWebServerType.KLawAPI)
                        hpp.WebParameter.Add("LS_ID", tmpstr2)
                        Dim hppTable As DataTable = hpp.HttpWebRequest()


                        LoadingHelper.ProgressBarPerformStep("별표/서식 파일을 다운로드하고 있습니다.")
                        LoadingHelper.ProgressBarPerformStep("")
                        ' No description list is passed, so every attachment is registered without
                        ' downloaded content.
                        LawViewTypeValue(MainLawDataTabeob, hppTable, Nothing)
                        LoadingHelper.ProgressBarPerformStep("")
                        ' Resets the new main data's state to None once loading succeeds.
                        MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewDataFileStateType = LawViewDataFileStateType.None
                        ' Tells LawTabeobDataSet below that this law was loaded just now.
                        TodayLoadCheck = True
                    End If
                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.ProgressBarPerformStep("개정문을 작성하고 있습니다.")

                    ' The revision text is rebuilt from every RelRevLw row on each double-click,
                    ' not only the first.
                    MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData = RevContentCreate()


                    ' Needs Owner to be a frmMain; otherwise DirectCast throws and the general
                    ' catch reports it.
                    DirectCast(Me.Owner, frmMain).mainBackWorker.LawTabeobDataSet(MainLawDataTabeob.LawLSID, TodayLoadCheck)
                    Dim orimaintext As String = MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Main).HwpData
                    Dim oritabletext As String = MainLawDataTabeob.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Table).HwpData


                    ' Main text: each RelRevWord word in column 0 is coloured blue in place, then
                    ' the result goes to the owner's Main editor.
                    tmpLEhwp.UtilHwp.SetData(orimaintext, False)
                    colorringLehwp(tmpLEhwp, column1, RGB(0, 0, 255))
                    DirectCast(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Main).UtilHwp.SetData(tmpLEhwp.UtilHwp.GetData(False), False)


                    ' Table text: column 0 words are replaced by their column 1 pairs, which are
                    ' then coloured red, so the colouring finds the new words.
                    tmpLEhwp.UtilHwp.SetData(oritabletext, False)
                    replStringLehwp(tmpLEhwp, column1, column2)
                    colorringLehwp(tmpLEhwp, column2, RGB(255, 0, 0))
                    DirectCast(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Table).UtilHwp.SetData(tmpLEhwp.UtilHwp.GetData(False), False)
                    ' Remembers the opened law and repaints, so RowStyle highlights its row.
                    LawIDNow = tmptable.Rows(focusedIndex)(4)
                    GridView1.RefreshData()
                    ' The RevisionCommand editor is overwritten only when it already has text;
                    ' when it is empty nothing is written, whatever the revision type.
                    If DirectCast(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevisionCommand).UtilHwp.GetText(False) = "" Then
                        If MainLawDataTabeob.LawRevType <> LawRevType.lngjob Then
                            LoadingHelper.ProgressBarPerformStep("")
                            LoadingHelper.loadingClose()
                            Exit Sub
                        End If
                    Else
                        DirectCast(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevisionCommand).UtilHwp.SetData(RevContentCreate(), False)
                    End If

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.loadingClose()
                End If
            Catch ex1 As Threading.ThreadAbortException
            Catch ex2 As Threading.ThreadInterruptedException
            Catch ex As Exception
                ' On failure the partly loaded law data is cleared, if the lookup got that far,
                ' before logging and showing the error.
                If MainLawDataTabeob IsNot Nothing Then
                    MainLawDataTabeob.LawViewMainLawDataAllClear()
                End If
                LoadingHelper.loadingClose()
                UtilLog.DateLog(ex)
                MessageHelper.openMessageBox(RError.ERR0001, ex)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Replaces every occurrence of srcWords(i) with dstWords(i), starting at index 1 because slot
    ''' 0 is empty; dstWords must be at least as long as srcWords.
    ''' </summary>
    Private Sub replStringLehwp(ByRef tmpLEhwp As LEHwpEdit, srcWords() As String, dstWords() As String)
        If srcWords.Length <= 1 Then
            Exit Sub
        End If
        For inx As Integer = 1 To srcWords.Length - 1
            tmpLEhwp.UtilHwp.replaceAllText(srcWords(inx), dstWords(inx), True)
        Next
    End Sub

    ''' <summary>
    ''' Replaces each word with itself in colour clr, which leaves the text unchanged but
    ''' recoloured; index 0 is skipped as in replStringLehwp.
    ''' </summary>
    Private Sub colorringLehwp(ByRef tmpLEhwp As LEHwpEdit, Words() As String, clr As Long)
        If Words.Length <= 1 Then
            Exit Sub
        End If
        For inx As Integer = 1 To Words.Length - 1
            tmpLEhwp.UtilHwp.replaceAllColor(Words(inx), Words(inx), clr)
        Next

    End Sub

    ''' <summary>
    ''' Registers each attachment row of Table under the law as an appendix (ButLaw) or a form
    ''' entry, downloading HWP content only for descriptions found in atfmIndexDescList.
    ''' </summary>
    Public Sub LawViewTypeValue(ByRef MainLawDataTabeob As LawViewMainLawData, ByVal Table As DataTable, Optional ByVal atfmIndexDescList() As String = Nothing)
        Try
            If Table IsNot Nothing Then
                Dim tmpLawWorkType As LawViewType
                Dim tmpString As String
                Dim tmpLawFileType As LawViewDataFileStateType
                For Each row As DataRow In Table.Rows
                    tmpLawWorkType = LawViewType.ButLaw
                    tmpString = UtilString.getBylNodesc(row("BYL_TABLE_YN"), row("BYL_NO"), row("BYL_CLS_NM"))
                    tmpLawFileType = LawViewDataFileStateType.FileUpload
                    ' Any ORI_DOC_YN other than "Y" marks the entry as PDF instead of FileUpload.
                    If row("ORI_DOC_YN") <> "Y" Then
                        tmpLawFileType = LawViewDataFileStateType.PDF
                    End If
                    ' Rows with BYL_TABLE_YN other than "Y" are registered as forms instead of
                    ' appendices.
                    If row("BYL_TABLE_YN") <> "Y" Then
                        tmpLawWorkType = LawViewType.form
                    End If
                    Dim tmpHwpTextData As String = ""


                    '리뉴얼 서식 다운로드
                    If Not atfmIndexDescList Is Nothing Then
                        For Each revDesc As String In atfmIndexDescList
                            ' Normalises the description before comparing: "별지 제1호서식" first loses
                            ' "서식" to become "별지 제1호", then becomes "서식 1호".
                            revDesc = revDesc.Replace("서식", "").Replace("별지 제", "서식 ")
                            If revDesc.Trim.Equals(tmpString) Then
                                tmpLawFileType = LawViewDataFileStateType.None
                                Using revMainContentEdit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                                    Try
                                        ' A failed download or open is swallowed, so the entry is
                                        ' still added with empty content but with state None.
                                        Dim filename As String = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(row("FILE_PATH"), Nothing, True, Nothing)
                                        revMainContentEdit.UtilHwp.Open(filename, UtilHwpCtrl.OpenModeType.Normal, False)
                                        tmpHwpTextData = revMainContentEdit.UtilHwp.GetData(False)
                                    Catch ex As Exception
                                    End Try
                                End Using
                                ' Stops at the first matching description, so each row is
                                ' downloaded at most once.
                                Exit For
                            End If
                        Next
                    End If
                    ' An exception ends the loop, and rows already added stay added; a
                    ' NullReferenceException is dropped with no message.
                    MainLawDataTabeob.LawViewLawSubUtil(tmpLawWorkType, Nothing).LawDataAdd(row("BYL_NM"), tmpString, True, tmpHwpTextData, row("FILE_PATH_BEFORE"), row("FILE_PATH"), tmpLawFileType, LawViewDataFileType.HWP, LawRevPartType.None, "")
                Next
            End If
        Catch ex As NullReferenceException
        Catch ex As Exception
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the row whose Val5 value equals LawIDNow in blue on sky blue.
    ''' </summary>
    Private Sub GridView1_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView1.RowStyle
        If LawIDNow.Trim = "" Then
            Exit Sub
        End If
        ' Negative handles belong to group and new-item rows, which have no data to compare.
        If e.RowHandle >= 0 Then
            Dim category As String = CType((GridView1.GetRowCellValue(e.RowHandle, "Val5")), String)
            If category = LawIDNow Then
                e.Appearance.BackColor = Color.SkyBlue
                e.Appearance.ForeColor = Color.Blue
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the revision text from column 6 of every RelRevLw row in table order and converts it
    ''' to HWP data; it returns "" for an empty table.
    ''' </summary>
    Public Function RevContentCreate() As String

        If workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw).Rows.Count = 0 Then
            Return ""
        End If
        Dim tmptable As DataTable

        tmptable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw)
        Dim tmpstr3 As String = ""
        Dim tmpc2 As String = ""
        Dim tmpstr31 As String = ""

        Using tmpLEdit As New LEHwpEdit
            '타법,일괄
            If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.lngjob Then
                ' Also sets the first grid column caption as a side effect.
                GridView1.Columns(0).Caption = "조번호"
                ' Article numbers come from this counter, not from column 0, so three rows always
                ' give 제1조, 제2조, 제3조.
                Dim arrinx As Integer = 1
                For Each row As DataRow In tmptable.Rows
                    tmpstr31 = Space(2) & "제" & arrinx & "조" & Replace(row(6).ToString, vbLf, vbCrLf) & vbCrLf
                    tmpstr3 &= UtilString.NTrim(tmpstr31, False) & vbCrLf
                    arrinx += 1
                Next
            Else
                GridView1.Columns(0).Caption = "항번호"
                ' A single row gets no item marker; with several rows each gets one made from its
                ' column 0 number.
                If tmptable.Rows.Count = 1 Then
                    tmpstr31 = Space(2) & Replace(tmptable.Rows(0)(6).ToString, vbLf, vbCrLf) & vbCrLf
                    tmpstr3 &= UtilString.NTrim(tmpstr31, False) & vbCrLf
                Else
                    For Each row As DataRow In tmptable.Rows
                        ' Numbers up to 50 use convertEasyHangGiho; larger ones are written in
                        ' angle brackets, so 51 becomes "<51>".
                        If row(0) <= 50 Then
                            tmpc2 = Biz.Structure.LawUtil.convertEasyHangGiho(CType(row(0), Integer))
                        Else
                            tmpc2 = String.Format("{0}{1}{2}", "<", row(0), ">")
                        End If
                        tmpstr31 = Space(2) & tmpc2 & Space(1) & Replace(row(6).ToString, vbLf, vbCrLf) & vbCrLf
                        tmpstr3 &= UtilString.NTrim(tmpstr31, False) & vbCrLf
                    Next
                End If
            End If

            ' The plain text goes through a temporary editor to get HWP data, which
            ' getTabeobRevContHwp then converts according to the revision type.
            tmpLEdit.UtilHwp.InsertText(tmpstr3)
            Dim tmpHwpTextData As String = tmpLEdit.UtilHwp.GetData(False)
            Dim Result As String = Biz.Structure.LawUtil.getTabeobRevContHwp(tmpHwpTextData, workspaceDataList.LawViewMainLawDataList.LawRevType, False, False)
            Return Result
        End Using
    End Function

    Private Sub BtnRevConSampling_Click(sender As Object, e As EventArgs) Handles BtnRevConSampling.Click
        DirectCast(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.RevisionCommand).UtilHwp.SetData(RevContentCreate(), False)
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        ' Only hides the form, so the instance keeps its grid and LawIDNow and can be shown again.
        Me.Visible = False

    End Sub
    ''' <summary>The point pressed, for the double click's hit test.</summary>
    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Stored in the grid's own coordinates, which is what CalcHitInfo expects in the
        ' double-click handler.
        mMouseHitPoint = New Point(e.X, e.Y)
    End Sub

End Class
