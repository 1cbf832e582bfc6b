' Shows and maintains the list of attached items for the law open in the main form's editor. The
' list has one of two views, AT or FM, chosen by lawViewType, and each refresh binds a sorted copy
' of that view's data table to a DevExpress grid. SetATFMDataLoad takes the view type, law data
' and workspace list from the parent frmMain and then fills the grid through setAtFmList; when
' both lists are empty, setAtFmList first fetches entries through uKlawSearchEdit.AtAndFmAdd.
' Double-clicks and checkbox changes go through Grid_Download_Chk, which restores or downloads the
' focused row's HWP content through SetDataDownLoad and ATFMDown and then rebuilds the list.
' ATFMDown cleans a downloaded document, splits it into attached parts and, when the part labels
' disagree with the entry, adds rows and removes the entry. Row highlighting depends on
' AT_LawKeyNow and FM_LawKeyNow, which these methods set and clear.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Resource


''' <summary>
''' As this code reads them, the grid columns are: Val1 the display label, Val2 the title, Val4 the
''' file state, Val8 the entry key, Val9 a file name or HWP data, Val10 a modification marker and
''' chk the selection flag.
''' </summary>
Public Class uInnerBylList
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Property LawViewMainLawData As LawViewMainLawData
    Public Property workspaceDataList As LawViewMainList
    ''' <summary>
    ''' LawKeyNow is the key of the highlighted row. GridView2_RowStyle overwrites it from
    ''' AT_LawKeyNow or FM_LawKeyNow, depending on the current view, each time a row is painted.
    ''' </summary>
    Public Property LawKeyNow As String
    ''' <summary>
    ''' Holds the last opened key for the AT view. It is set when an entry is opened and cleared
    ''' when no row is checked, so the highlight survives list rebuilds.
    ''' </summary>
    Public Property AT_LawKeyNow As String
    Public Property FM_LawKeyNow As String



    ''' <summary>
    ''' Backing field for lawViewType. The methods below read it both directly and through the
    ''' property, and both give the same value.
    ''' </summary>
    Private _lawViewType As FrameWork.Com.LawViewType

    ''' <summary>
    ''' 상페 id값 Setting
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property lawViewType() As FrameWork.Com.LawViewType
        Get
            Return _lawViewType
        End Get
        Set(value As FrameWork.Com.LawViewType)
            _lawViewType = value
        End Set
    End Property
    ''' <summary>
    ''' Created in the constructor. ATFMDown uses it to fix special characters in each downloaded
    ''' document.
    ''' </summary>
    Private textCorrUtil As TextCorrectUtil

    ''' <summary>
    ''' Holds the editor's key for the current view, read during setAtFmList. It is cleared when no
    ''' row in the list is checked.
    ''' </summary>
    Public SelectLawKey As String = ""

    ''' <summary>
    ''' Last mouse-down position on GridView2. Grid_Download_Chk hit-tests this point, so it acts
    ''' only if the most recent press landed on a row, even when a caller passes a non-zero
    ''' Chk_Type.
    ''' </summary>
    Private mMouseHitPoint As Point

    ''' <summary>
    ''' The text-correction helper is created after InitializeComponent, so the designer-built grid
    ''' exists before any other member runs.
    ''' </summary>
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        textCorrUtil = New TextCorrectUtil()
    End Sub

    ''' <summary>
    ''' Fills the list from the state of the hosting frmMain. It does nothing when the control is
    ''' not yet on a form. Any other parent type makes the DirectCast calls throw.
    ''' </summary>
    Public Sub SetATFMDataLoad()
        If Me.ParentForm Is Nothing Then
            Exit Sub
        End If

        lawViewType = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.SelectLawViewType
        LawViewMainLawData = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LawViewMainLawData
        workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.workspaceDataList

        ' The loading box is opened before the fill and closed after it. setAtFmList catches its
        ' own exceptions, so LoadingClose is always reached.
        FrameWork.Com.LoadingHelper.NowLoading("불러오기", "별표/서식 목록을 가져오고 있습니다.", False, False)
        setAtFmList()
        FrameWork.Com.LoadingHelper.LoadingClose()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the law data. The steps are: an optional one-time fetch, seeding
    ''' empty Current values, resolving the checked entry against the editor, computing SortColumn,
    ''' binding a sorted copy, and refocusing the remembered row. refreshEmpty is True by default
    ''' and lets the one-time fetch happen.
    ''' </summary>
    Public Sub setAtFmList(Optional refreshEmpty As Boolean = True)
        Try

            ' Without loaded law data the grid keeps its previous source.
            If LawViewMainLawData Is Nothing Then Exit Sub

            Dim noTable As DataTable
            noTable = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawDataTable

            Dim efDateStr As String


            ' Both branches end in Exit While, so this loop runs at most once and works as a
            ' guarded single fetch attempt.
            While refreshEmpty
                efDateStr = ""

                ' Fetches only when both the AT and FM tables are empty and the law has a
                ' non-blank LawLSID, so an existing list is never replaced here.
                If LawViewMainLawData.LawViewLawSubUtil(FrameWork.Com.LawViewType.ATView, Nothing).GetLawDataTable.Rows.Count = 0 AndAlso LawViewMainLawData.LawViewLawSubUtil(FrameWork.Com.LawViewType.FMView, Nothing).GetLawDataTable.Rows.Count = 0 _
                    AndAlso LawViewMainLawData.LawLSID IsNot Nothing AndAlso LawViewMainLawData.LawLSID.Trim.Length >= 1 Then
                    noTable.Clear()

                    ' The effective date is normalised to yyyyMMdd. After blanks are removed,
                    ' "yyyy. M. d." becomes "yyyy.M.d.", which the three-dot pattern accepts; a
                    ' value without the trailing dot uses the two-dot pattern. Any other dot count
                    ' leaves efDateStr empty. A ParseExact failure falls through to the outer
                    ' Catch, and the grid is not refreshed.
                    If UtilString.containCount(LawViewMainLawData.LawEFDate, ".") = 3 Then
                        Dim efDate As Date = Date.ParseExact(UtilString.removeBlank(LawViewMainLawData.LawEFDate), "yyyy.M.d.", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        efDateStr = efDate.ToString("yyyyMMdd")
                    ElseIf UtilString.containCount(LawViewMainLawData.LawEFDate, ".") = 2 Then
                        Dim efDate As Date = Date.ParseExact(UtilString.removeBlank(LawViewMainLawData.LawEFDate), "yyyy.M.d", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        efDateStr = efDate.ToString("yyyyMMdd")
                    End If

                    ' The fetch fills the law data. The table is then read again so that the loops
                    ' below work on the rows as they stand after the add.
                    uKlawSearchEdit.AtAndFmAdd(LawViewMainLawData.LawLSID, LawViewMainLawData.LawLSISeq, efDateStr, LawViewMainLawData, workspaceDataList)

                    noTable = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawDataTable
                    Exit While
                Else
                    Exit While
                End If

            End While


            ' Each row's sub entry is looked up by its Val8 key. Before sorting, the row's Current
            ' value and its SortColumn are brought up to date.
            For Each dr As DataRow In noTable.Rows
                Dim mLawData As LawViewMainLawDataSub = _LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(dr("Val8"))

                ' An empty Current is seeded from Val1 both in the row and in the sub entry, so
                ' both the sort rule below and ATFMDown see a label.
                If dr("Current").ToString = "" And dr Is Nothing = False Then
                    dr("Current") = dr("Val1")
                    mLawData.Current = dr("Val1").ToString
                End If

                ' Runs only for entries whose file is still pending, meaning their state is not
                ' Null.
                If Not mLawData.LawViewDataFileStateType = Com.LawViewDataFileStateType.Null Then
                    Dim mainFrm As frmMain = DirectCast(Me.ParentForm, frmMain)

                    ' A pending entry that has a web URL and is checked is unchecked. The
                    ' remembered keys are cleared, and the editor's key for this view is saved
                    ' into SelectLawKey before the editor's key and the law's last AT/FM key are
                    ' blanked. SetEditorGroupData then runs for the view.
                    If mLawData.LawViewHwpDataWebUrl Is Nothing = False AndAlso mLawData.LawViewHwpDataWebUrl.Trim.Length > 0 Then
                        If mLawData.chk = True Then
                            mLawData.chk = False
                            Me.LawKeyNow = ""
                            If Me._lawViewType = Com.LawViewType.ATView Then
                                Me.AT_LawKeyNow = ""
                            ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                                Me.FM_LawKeyNow = ""
                            End If

                            SelectLawKey = mainFrm.workspaceEditorTab.LawEditorMain(Me._lawViewType, False)

                            mainFrm.workspaceEditorTab.LawEditorMain(Me._lawViewType, True) = ""

                            If Me._lawViewType = Com.LawViewType.ATView Then
                                LawViewMainLawData.LawATLastKey = ""
                            ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                                LawViewMainLawData.LawFMLastKey = ""
                            End If

                            mainFrm.workspaceEditorTab.LawEditorMain.SetEditorGroupData(Me._lawViewType, False)
                        End If


                    Else
                        ' With no web URL, only the editor's current key for this view is copied
                        ' into SelectLawKey.
                        SelectLawKey = mainFrm.workspaceEditorTab.LawEditorMain(Me._lawViewType, False)
                    End If

                End If




                ' The outer Not reduces the condition to this rule: the sort uses Current only
                ' when Val3 is "삭제", Val1 is a String and Current differs from Val1; every other
                ' row sorts by Val1. For example, Val3 "삭제", Val1 "별표 3" and Current "별표 2" give a
                ' sort value built from "별표 2".
                If Not (Not (dr("Val3") = "신설" Or dr("Val3") = "이동" Or dr("Val3") <> "삭제") AndAlso dr("Val1").GetType.ToString = GetType(System.String).ToString AndAlso dr("Current") <> dr("Val1")) Then
                    mLawData.SortColumn = UtilString.getIndexColumnSortValue(dr("Val1"))
                Else
                    mLawData.SortColumn = UtilString.getIndexColumnSortValue(dr("Current").ToString)
                End If
            Next
            Dim drlist As DataRow()
            Dim dvd As DataView = Nothing
            Dim KeySelectLaw As String = Nothing
            ' The table is read again after SortColumn was updated. The grid gets a sorted copy,
            ' by SortColumn and then Val8. GetFocusedDataSourceRowIndex positions used by
            ' Grid_Download_Chk, SetRadioChk and SetDataDownLoad therefore refer to this copy, not
            ' to the source table.
            noTable = LawViewMainLawData.LawViewLawSubUtil(Me.lawViewType, Nothing).GetLawDataTable

            dvd = New DataView(noTable)
            dvd.Sort = "SortColumn asc, Val8 asc"
            Me.GrdArList.DataSource = dvd.ToTable

            noTable = dvd.ToTable

            ' Picks the remembered key of the current view for refocusing below.
            If (Me._lawViewType = Com.LawViewType.ATView) Then
                KeySelectLaw = AT_LawKeyNow
            ElseIf (Me._lawViewType = Com.LawViewType.FMView) Then
                KeySelectLaw = FM_LawKeyNow
            End If


            ' When SelectLawKey is set, focus is first cleared to -1. The remembered-key block
            ' below then sets focus again if it finds a row.
            If Not SelectLawKey = "" Then

                drlist = noTable.Select(String.Format("Val8 = '{0}'", SelectLawKey))
                For Each dr As DataRow In drlist
                    Dim index As Integer = dr.Table.Rows.IndexOf(dr)
                Next
                Me.GridView2.FocusedRowHandle = -1

            End If


            ' When no row is checked, every remembered key is cleared, so no row is highlighted or
            ' refocused after this refresh.
            drlist = noTable.Select(String.Format("chk = '{0}'", True))

            If drlist.Length = 0 Then
                SelectLawKey = ""
                Me.LawKeyNow = ""
                KeySelectLaw = ""
                If Me._lawViewType = Com.LawViewType.ATView Then
                    AT_LawKeyNow = ""
                ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                    FM_LawKeyNow = ""
                End If
            End If

            ' Focuses the row whose Val8 matches the remembered key. The index is the row's
            ' position in the sorted copy bound to the grid, and with several matches the last one
            ' wins.
            If Not KeySelectLaw = "" Then
                Dim index As Integer

                drlist = noTable.Select(String.Format("Val8 = '{0}'", KeySelectLaw))
                For Each dr As DataRow In drlist
                    index = dr.Table.Rows.IndexOf(dr)
                Next
                If drlist.Length > 0 Then Me.GridView2.FocusedRowHandle = index

            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only ChangeType "New" changes data: it clears chk on every checked entry and sets it on
    ''' CurLawKey. Every type ends with a list rebuild. CurLawKey must match a row, because
    ''' drCurrent(0) throws before anything changes when none does, and the exception propagates to
    ''' the caller.
    ''' </summary>
    Public Sub SetChangeCurrent(ByVal ChangeType As String, ByVal CurLawKey As String, Optional ByVal CurrentColumn As String = "", Optional ByVal RevisionColumn As String = "")
        Dim tblLaw As New DataTable
        tblLaw.Clear()
        tblLaw = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawDataTable
        Dim drCurrent As DataRow() = tblLaw.Select(String.Format("Val8 = '{0}'", CurLawKey))
        Dim RevIndex As Integer = drCurrent(0)(1) - 1
        Select Case ChangeType
            Case "New"
                Dim Drlist As DataRow() = tblLaw.Select(String.Format("chk = '{0}'", "True"))
                For i As Integer = 0 To Drlist.Length - 1
                    ' Column 9 of the checked row, read by ordinal, is used as the sub-entry key.
                    LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(Drlist(i)(9)).chk = False

                Next
                LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(CurLawKey).chk = True

            Case "Move"
            Case "Del"
            Case "TotalRev"
        End Select
        setAtFmList()


    End Sub

    ''' <summary>
    ''' Downloads one row of ArList when its state, in ordinal column 5, is Download. Column 10 is
    ''' the key passed to the web download, and column 9 is the key used to store the result. Both
    ''' the One and Change HWP slots receive the same document before the entry is marked Null.
    ''' Progress is reported at steps 30, 60, 90 and 100.
    ''' </summary>
    Public Sub SetDataDownLoad2(ChoiceRow As Integer, ArList As DataTable)
        Try


            Dim LawKey As String
            Dim fileUrl As String
            Dim fileHwpName As String
            Dim DataState As LawViewDataFileStateType
            Dim hwpLaw As LEHwpEdit


            LawKey = ArList.Rows(ChoiceRow)(10).ToString
            fileHwpName = ArList.Rows(ChoiceRow)(9).ToString
            DataState = CInt(ArList.Rows(ChoiceRow)(5))

            ' Rows in any other state return before the loading box opens.
            If Not DataState = LawViewDataFileStateType.Download Then
                Exit Sub
            End If

            FrameWork.Com.LoadingHelper.NowLoading("다운로드", "별표/서식 파일을 다운로드하고 있습니다.", False, False)
            fileUrl = UtilHttpWeb.HttpKlawFileDownLoad(LawKey, Nothing, True, Nothing)

            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(30, "")
            hwpLaw = New LEHwpEdit()
            Try
                hwpLaw.UtilHwp.Open(fileUrl, UtilHwpCtrl.OpenModeType.fa_AddSave, False)

                LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileHwpName).LawViewHwpData(LawWorkDetType.One).HwpData = hwpLaw.UtilHwp.GetData(False)
                LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileHwpName).LawViewHwpData(LawWorkDetType.Change).HwpData = hwpLaw.UtilHwp.GetData(False)

                LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileHwpName).LawViewDataFileStateType = LawViewDataFileStateType.Null

                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(60, "")

                ' The downloaded row becomes the only checked entry.
                SetRadioChk()

                Me.GridView2.RefreshRow(ChoiceRow)


                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(90, "")
            Finally
                ' Disposal happens in Finally, so the HWP editor is released even when Open or
                ' GetData throws.
                hwpLaw.Dispose()
            End Try

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException


        Catch ex As Exception
            Throw ex
        End Try


        FrameWork.Com.LoadingHelper.ProgressBarPerformStep(100, "")
        FrameWork.Com.LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' Makes the focused grid row the only checked entry. chk is cleared on the sub entry of every
    ''' checked row in the grid copy, then set on the focused row's entry. Only the sub entries
    ''' change; the grid copy keeps its old chk values until setAtFmList rebuilds it.
    ''' </summary>
    Private Sub SetRadioChk()
        Dim dt As DataTable = GrdArList.DataSource
        Dim drlist As DataRow() = dt.Select(String.Format("chk = '{0}'", "True"))
        For i As Integer = 0 To drlist.Length - 1


            ' Keys from column 9 that no longer resolve to an entry are skipped.
            If Not _LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(drlist(i)(9)) Is Nothing Then
                _LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(drlist(i)(9)).chk = False
            End If

        Next

        Dim SelRow As Integer = Me.GridView2.GetFocusedDataSourceRowIndex
        ' With no focused row, every entry ends up unchecked.
        If Not SelRow >= 0 Then Exit Sub

        Dim LawDataChkIdt As String = dt.Rows(SelRow)(9).ToString

        If Not (_LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(LawDataChkIdt) Is Nothing) Then
            _LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(LawDataChkIdt).chk = True
        End If
    End Sub

    ''' <summary>
    ''' The checkbox acts like a radio button. The focused row becomes the only checked one, is then
    ''' opened as on a double-click, and the list is rebuilt.
    ''' </summary>
    Private Sub RepositoryItemCheckEdit1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RepositoryItemCheckEdit1.CheckedChanged
        SetRadioChk()

        Grid_Download_Chk(0)
        setAtFmList(True)
    End Sub

    ''' <summary>
    ''' Stores the press position for the hit test in Grid_Download_Chk.
    ''' </summary>
    Private Sub GridView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView2.MouseDown
        mMouseHitPoint = New Point(e.X, e.Y)
    End Sub

    Private Sub GridView2_DoubleClick(sender As System.Object, e As System.EventArgs) Handles GridView2.DoubleClick
        Grid_Download_Chk(0)
    End Sub

    ''' <summary>
    ''' Prepares and opens the focused row. Chk_Type 0 downloads without asking and then loads the
    ''' entry into the editor. Types 1, 2 and 3 ask before downloading, with prompts worded for
    ''' different follow-up actions, and do not open the entry. It returns False when no data row is
    ''' focused, when the file is reported missing or when the user declines. Otherwise, including
    ''' when the last press was not on a row, it returns True.
    ''' </summary>
    Public Function Grid_Download_Chk(ByVal Chk_Type As Integer)
        Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        Dim PassChk As Boolean = True
        Dim answeredYes As Boolean
        hitInfo = GridView2.CalcHitInfo(mMouseHitPoint)
        If hitInfo.InRow Then
            Dim RowHandle As Integer = GridView2.FocusedRowHandle

            ' A negative handle means no data row is focused.
            If RowHandle < 0 Then Return False

            Try

                Dim dataTable As DataTable = GrdArList.DataSource

                Dim gridFocusdRowDataSouceRowIndex As Integer = GridView2.GetFocusedDataSourceRowIndex()
                ' Key, state and file name are read by column name from the sorted copy bound to
                ' the grid.
                Dim fileKey As String = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val8").ToString
                Dim dataState As LawViewDataFileStateType = CInt(dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val4"))
                Dim fileHwpName As String = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val9").ToString

                ' A FileDelete entry with a non-blank Val9 is reported missing, and the method
                ' stops with False. With a blank Val9, both HWP slots are restored from the
                ' original data and the entry is marked Null.
                If dataState = LawViewDataFileStateType.FileDelete Then
                    If Not fileHwpName Is Nothing AndAlso fileHwpName.Trim.Length > 0 Then

                        MessageHelper.openMessageBox("파일이 존재 하지 않습니다.")
                        PassChk = False
                        Return PassChk
                    Else
                        LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileKey).LawViewHwpData(LawWorkDetType.One).HwpData = LawViewMainLawData.LawViewLawSubUtil(Me.lawViewType, Nothing).GetLawData(fileKey).LawViewHwpData(LawWorkDetType.One).HwpDataORG

                        LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileKey).LawViewHwpData(LawWorkDetType.Change).HwpData = LawViewMainLawData.LawViewLawSubUtil(Me.lawViewType, Nothing).GetLawData(fileKey).LawViewHwpData(LawWorkDetType.One).HwpDataORG

                        LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(fileKey).LawViewDataFileStateType = LawViewDataFileStateType.Null

                    End If
                ElseIf dataState = LawViewDataFileStateType.Download Then
                    ' An entry waiting for download is fetched directly for type 0. Types 1 to 3
                    ' fetch only after a Yes answer, and No returns False.
                    Select Case Chk_Type
                        Case 0
                            SetDataDownLoad()
                        Case 1
                            answeredYes = MessageHelper.openMessageYesNo("파일이 다운로드 되지 않았습니다. 다운로드 후 삭제하시겠습니까?", MessageHelper.DialogType.YesNo) = Windows.Forms.DialogResult.Yes
                            If answeredYes Then
                                SetDataDownLoad()
                            Else
                                PassChk = False
                                Return PassChk
                            End If
                        Case 2
                            answeredYes = MessageHelper.openMessageYesNo("파일이 다운로드 되지 않았습니다. 다운로드 후 이동하시겠습니까?", MessageHelper.DialogType.YesNo) = Windows.Forms.DialogResult.Yes
                            If answeredYes Then
                                SetDataDownLoad()
                            Else
                                PassChk = False
                                Return PassChk
                            End If
                        Case 3
                            answeredYes = MessageHelper.openMessageYesNo("파일이 다운로드 되지 않았습니다. 다운로드 후 개정하시겠습니까?", MessageHelper.DialogType.YesNo) = Windows.Forms.DialogResult.Yes
                            If answeredYes Then
                                SetDataDownLoad()
                            Else
                                PassChk = False
                                Return PassChk
                            End If
                    End Select

                End If

                ' Only the grid copy is marked Null here. If SetDataDownLoad failed, it has
                ' already set the entry back to Download, and the rebuild below shows that state
                ' again.
                dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val4") = LawViewDataFileStateType.Null
                ' Only type 0 opens the entry. It is checked, handed to mainBackWorker for
                ' loading, and its key is remembered for the current view so that the rebuilt list
                ' highlights and refocuses it.
                If Chk_Type = 0 Then
                    SetRadioChk()
                    DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(lawViewType, fileKey)

                    If Me._lawViewType = Com.LawViewType.ATView Then
                        AT_LawKeyNow = fileKey
                    ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                        FM_LawKeyNow = fileKey
                    End If
                End If

                setAtFmList()

                Me.GridView2.RefreshData()

            Catch ex1 As Threading.ThreadAbortException

            Catch ex2 As Threading.ThreadInterruptedException

            Catch ex As Exception
                ' Other failures are logged and shown, and the loading box is closed. PassChk
                ' stays True in this case.
                UtilLog.DateLog(ex)
                MessageHelper.openMessageBox(RError.ERR0001, ex)
                LoadingHelper.LoadingClose()
            End Try

        End If
        Return PassChk
    End Function

    ''' <summary>
    ''' 별표및 그밖의자료에 목록을  업데이트한다 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub reorderATFMList()
        Try
            ' Only a Yes answer runs the pass; No and Cancel do nothing. AT is processed before
            ' FM. Finally closes the loading box on every path, and exceptions other than the two
            ' thread types propagate after it.
            If MessageHelper.openMessageYesNoCancel("별표 및 별지서식 목록을 교정 하시겠습니까?") = System.Windows.Forms.DialogResult.Yes Then
                reorderATFMList(Com.LawViewType.ATView)
                reorderATFMList(Com.LawViewType.FMView)
            End If
        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException
            MessageHelper.openMessageBox("국가법령정보선터에서 문서불러오기를 실패하였습니다." & vbNewLine & "잠시후 다시 시도하세요")
        Finally
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' 별표및 별지를 정렬하는 소스
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub reorderATFMList(LawViewType As Com.LawViewType)
        Dim dvd As New DataView(LawViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawDataTable)
        dvd.Sort = "SortColumn asc, Val8 asc"
        Dim newTbl As DataTable = dvd.ToTable
        Dim Val9 As String
        Dim Val13 As String
        Dim Val8 As String
        Dim datastate As LawViewDataFileStateType
        For Each dr In newTbl.Rows
            Val9 = dr("Val9").ToString
            ' Ordinal column 13 is passed to ATFMDown as its filePath_klaw argument.
            Val13 = dr(13).ToString
            Val8 = dr("Val8").ToString
            datastate = dr("Val4")

            Try

                ' A Val9 longer than 2000 characters is treated as document content rather than a
                ' file name. When the stored HwpData is also longer than 2000 characters, the
                ' stored content replaces it, and ATFMDown loads it directly because it is over
                ' its 1000-character limit.
                If datastate = LawViewDataFileStateType.Download AndAlso Val9.Trim.Length > 2000 AndAlso LawViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(Val8).LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData.Length > 2000 Then
                    Val9 = LawViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(Val8).LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData
                End If

                Dim DataSub As LawViewMainLawDataSub = LawViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(Val8)
                ' Only entries still waiting for download and having a source are fetched here.
                If datastate <> LawViewDataFileStateType.Download OrElse (UtilString.nvl(Val9).Trim = "" AndAlso UtilString.nvl(DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpDataORG).Trim = "") Then Continue For
                ' isMessageOpen False makes ATFMDown renumber without asking.
                ATFMDown(Val9, Val13, DataSub, LawWorkDetType.One, False)

                ' The Change slot mirrors One, and the entry is then marked as loaded.
                DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.Change).HwpData = DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData
                DataSub.LawViewDataFileStateType = LawViewDataFileStateType.Null

                SetRadioChk()
                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(90, "")
            Catch ex1 As Threading.ThreadAbortException

            Catch ex2 As Threading.ThreadInterruptedException

            Catch ex As Exception
                LawViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(Val8).LawViewDataFileStateType = LawViewDataFileStateType.Download
                MessageHelper.openMessageBox("국가법령정보선터에서 문서불러오기를 실패하였습니다." & vbNewLine & "잠시후 다시 시도하세요")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' 별표서식을 다운로드 한다.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataDownLoad()
        Dim dataTable As DataTable = GrdArList.DataSource

        Dim gridFocusdRowDataSouceRowIndex As Integer = GridView2.GetFocusedDataSourceRowIndex()
        ' Nothing happens when no row is focused.
        If gridFocusdRowDataSouceRowIndex < 0 Then

        Else

            Dim Val9 As String = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val9").ToString
            Dim Val13 As String = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item(13).ToString


            Dim Val8 As String = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val8").ToString
            Dim DataType As LawViewDataFileStateType = CInt(dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val4"))


            Try

                ' The same 2000-character content rule as in reorderATFMList applies here.
                If DataType = LawViewDataFileStateType.Download AndAlso Val9.Trim.Length > 2000 AndAlso LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(Val8).LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData.Length > 2000 Then
                    Val9 = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(Val8).LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData
                End If
                If LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(Val8) Is Nothing Then
                    ' This Exit Sub is inside the Try, so the Finally below still closes the
                    ' loading box.
                    Exit Sub
                End If

                Dim orgHwpData As String = LawViewMainLawData.LawViewLawSubUtil(Me._lawViewType, Nothing).GetLawData(Val8).LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpDataORG

                If UtilString.nvl(Val9).Trim = "" AndAlso UtilString.nvl(orgHwpData).Trim = "" Then
                    LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(Val8).LawViewDataFileStateType = LawViewDataFileStateType.Null

                    If Me._lawViewType = Com.LawViewType.ATView Then
                        AT_LawKeyNow = Val8
                    ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                        FM_LawKeyNow = Val8
                    End If

                    setAtFmList()
                ElseIf DataType = LawViewDataFileStateType.Download Then
                    Dim DataSub As LawViewMainLawDataSub = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(Val8)
                    ATFMDown(Val9, Val13, DataSub, LawWorkDetType.One)
                    If workspaceDataList.IsTestData Then
                        Val9 = dataTable.Rows(gridFocusdRowDataSouceRowIndex).Item("Val12").ToString
                        ATFMDown(Val9, Val13, DataSub, LawWorkDetType.Change)
                    Else
                        DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.Change).HwpData = DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpData
                    End If

                    DataSub.LawViewDataFileStateType = LawViewDataFileStateType.Null

                    SetRadioChk()
                    FrameWork.Com.LoadingHelper.ProgressBarPerformStep(90, "")
                End If
            Catch ex1 As Threading.ThreadAbortException

            Catch ex2 As Threading.ThreadInterruptedException

            Catch ex As Exception
                ' On failure the entry is put back to Download so that a later attempt fetches it
                ' again.
                LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawData(Val8).LawViewDataFileStateType = LawViewDataFileStateType.Download
                MessageHelper.openMessageBox("국가법령정보선터에서 문서불러오기를 실패하였습니다." & vbNewLine & "잠시후 다시 시도하세요")
            Finally
                LoadingHelper.LoadingClose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 별표서식을 다운로드한다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ATFMDown(ByVal filePath_remote As String, ByVal filePath_klaw As String, DataSub As LawViewMainLawDataSub, lawWorkDetType As LawWorkDetType, Optional isMessageOpen As Boolean = True) As Boolean
        FrameWork.Com.LoadingHelper.ProgressBarPerformStep(30, "")
        Dim hwpLaw As LEHwpEdit
        Dim hwpData As String = ""
        Dim indexNoChanged As Boolean '별표번호교정을 실행했을때 findindex 가 올바르게 찾아지지 않아서 에러가 발생하여  문서번호를 교정 할때 해당 골벽을 강제함
        Dim Dataindex As Integer = -1
        ' The entry's label, for example "별표 1", is used in messages and compared with the part
        ' labels found in the document.
        Dim strIndexNo As String = DataSub.Current
        hwpLaw = New LEHwpEdit
        Try
            Dim strTemp As String
            Dim fileUrl As String
            Dim revisedCommand As HwpRevisedCommand
            Dim hwpDatas As List(Of String)
            Dim nowRevisedCommands As List(Of String)
            Dim tabs As List(Of String)
            Dim isReordering As Boolean
            Try

                strTemp = DataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.One).HwpDataORG


                If UtilString.nvl(filePath_remote).Trim.Length > 0 Then

                    LoadingHelper.NowLoading("다운로드", "" & strIndexNo & " 파일을 다운로드하고 있습니다.", False, False)

                    If UtilString.nvl(filePath_remote).Trim.Length < 1000 Then
                        fileUrl = ""
                        ' A name containing none of "http", "original" or "download" is tried with
                        ' the "original/" prefix, then with a lowercased name under that prefix,
                        ' then with the "download/" prefix. It stops at the first attempt that
                        ' returns a non-blank local path. Names containing any of those words are
                        ' fetched once as given.
                        If filePath_remote.IndexOf("http") < 0 AndAlso filePath_remote.IndexOf("original") < 0 AndAlso filePath_remote.IndexOf("download") < 0 Then
                            strTemp = String.Concat("original/", filePath_remote)
                            fileUrl = UtilHttpWeb.HttpKlawFileDownLoad(strTemp, filePath_klaw, True, Nothing)
                        Else
                            fileUrl = UtilHttpWeb.HttpKlawFileDownLoad(filePath_remote, filePath_klaw, True, Nothing)
                        End If

                        If (fileUrl Is Nothing OrElse fileUrl.Trim.Length = 0) AndAlso (filePath_remote.IndexOf("http") < 0 AndAlso filePath_remote.IndexOf("original") < 0 AndAlso filePath_remote.IndexOf("download") < 0) Then
                            strTemp = String.Concat("original/", filePath_remote.ToLower)
                            fileUrl = UtilHttpWeb.HttpKlawFileDownLoad(strTemp, Nothing, True, Nothing)
                        End If

                        If (fileUrl Is Nothing OrElse fileUrl.Trim.Length = 0) AndAlso (filePath_remote.IndexOf("http") < 0 AndAlso filePath_remote.IndexOf("original") < 0 AndAlso filePath_remote.IndexOf("download") < 0) Then
                            strTemp = String.Concat("download/", filePath_remote)
                            fileUrl = UtilHttpWeb.HttpKlawFileDownLoad(strTemp, filePath_klaw, True, Nothing)
                        End If
                        ' Whatever path the attempts leave is opened. An empty document is
                        ' rejected by the text check below.
                        hwpLaw.UtilHwp.Open(fileUrl, UtilHwpCtrl.OpenModeType.fa_AddSave, False)

                    Else
                        hwpLaw.UtilHwp.SetData(filePath_remote, False)
                    End If

                ElseIf UtilString.nvl(strTemp).Trim.Length > 0 Then
                    LoadingHelper.NowLoading("불러오기", "" & strIndexNo & " 파일을 PC에서 불러오고 있습니다.", False, False)
                    hwpLaw.UtilHwp.SetData(strTemp, False)
                End If

                ' A document with no text aborts here, so DataSub never receives empty data.
                If hwpLaw.UtilHwp.GetText(False).Length = 0 Then
                    Throw New Exception("다운로드 파일이 존재 하지 않습니다.")
                End If

                LoadingHelper.ProgressBarPerformStep(60, "")


                ' Cleanup order: blank pages are removed, special characters are corrected, then
                ' double and single quotation marks are replaced.
                hwpLaw.UtilHwp.removeBlankPage()
                Dim symbolCheck As New CheckSymbolUtil

                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(65, "")
                textCorrUtil.updateSpecCharsHwp(hwpLaw, 0, Nothing, 0, False)
                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(70, "")

                Dim cQM As New LawEditor.FrameWork.HwpControl.CheckQMark
                cQM.CheckReplace(hwpLaw, Com.QMarkType.DoubleQ_StringMark, False)
                cQM.CheckReplace(hwpLaw, Com.QMarkType.SingleQ_StringMark, False)

                FrameWork.Com.LoadingHelper.ProgressBarPerformStep(80, "")

                ' A label such as "서식 3호" loses "서식" and "호" and becomes "별지 제3호서식", the form
                ' compared with the labels found in the document.
                If strIndexNo.StartsWith("서식") Then
                    strIndexNo = strIndexNo.Replace("서식", "").Replace("호", "").Trim
                    strIndexNo = "별지 제" & strIndexNo.Trim & "호서식"
                End If

                ' The data is captured as a string before Finally disposes the editor, so later
                ' steps do not need the editor.
                hwpData = hwpLaw.UtilHwp.GetData(False)
            Catch ex As Exception
                UtilLog.DateLog(ex)
                Throw
            Finally
                hwpLaw.Dispose()
            End Try

            revisedCommand = New HwpRevisedCommand
            hwpDatas = New List(Of String)
            nowRevisedCommands = New List(Of String)
            tabs = New List(Of String)
            indexNoChanged = False
            ' The tabs list starts with the entry's title. As used below, devidedAttachedText
            ' fills hwpDatas with part labels, tabs with titles and nowRevisedCommands with each
            ' part's content, all at matching positions.
            tabs.Add(DataSub.LawTitle)

            revisedCommand.devidedAttachedText(hwpData, hwpDatas, nowRevisedCommands, tabs, New List(Of Integer), -1, -1)

            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(90, "")

            ' A check is needed when the document holds several parts, or one part whose label
            ' differs from the entry's label.
            If hwpDatas.Count > 1 OrElse (hwpDatas.Count = 1 AndAlso hwpDatas(0).Equals(strIndexNo) = False) Then


                Dim isInsertOk As Boolean = True
                ' If there are several parts and the first label equals the entry's, insertion is
                ' allowed without a lookup. Otherwise the first label is searched in both lists,
                ' and if it already exists nothing is renumbered. For example, a single part
                ' labelled "별표 2" inside entry "별표 1", while "별표 2" exists, leaves the lists
                ' unchanged and stores the data as usual.
                If Not (hwpDatas.Count <> 1 AndAlso hwpDatas(0).Equals(strIndexNo)) Then

                    Dim dr As DataRow = Nothing
                    Dataindex = getAdoptATFMObject(dr, hwpDatas(0))
                    If Dataindex >= 0 Then
                        isInsertOk = False
                    End If

                End If

                If isInsertOk Then


                    Try
                        ' With the prompt enabled, any answer but Yes skips renumbering. With
                        ' isMessageOpen False, renumbering runs directly.
                        If isMessageOpen AndAlso MessageHelper.openMessageYesNoCancel("문서에 잘못된 번호의 첨부내용이 포함되어 있습니다." & vbNewLine & " 별지 목록을 교정 하시겠습니까?") <> Windows.Forms.DialogResult.Yes Then

                        Else

                            indexNoChanged = True


                            LoadingHelper.NowLoading("문서교정", "" & strIndexNo & " 문서번호를 교정하고 있습니다.", False, False)


                            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(95, "")


                            ' A single mismatched part becomes one new row. Otherwise every part
                            ' gets its own row. New rows carry the FileDelete state.
                            If hwpDatas.Count = 1 AndAlso (tabs.Count > 0 AndAlso nowRevisedCommands.Count > 0) AndAlso (hwpDatas(0).Equals(strIndexNo) = False) Then

                                addNewTableRow(hwpDatas(0), tabs(0), nowRevisedCommands(0), LawViewDataFileStateType.FileDelete)
                            Else
                                Dim insertIndex As Integer
                                Dim indexDesc As String
                                isReordering = True
                                For index As Integer = 0 To hwpDatas.Count - 1
                                    indexDesc = hwpDatas(index)
                                    insertIndex = findInsertIndex(indexDesc)

                                    addNewTableRow(hwpDatas(index), tabs(index), nowRevisedCommands(index), LawViewDataFileStateType.FileDelete)

                                Next
                            End If

                            ' The owning list is found by reference: if the AT lookup by key
                            ' returns this very object it is AT, otherwise FM. The entry is then
                            ' removed with the refresh flag.
                            Dim ownerType As Com.LawViewType = Com.LawViewType.FMView
                            If LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.ATView, Nothing).GetLawData(DataSub.m_law_key) Is DataSub Then ownerType = Com.LawViewType.ATView
                            _LawViewMainLawData.LawViewLawSubUtil(ownerType, Nothing).LawDataRemove(DataSub.m_law_key, LawRevPartType.refresh)

                            ' The grid is rebound to the current view, sorted as in setAtFmList,
                            ' so the added rows appear.
                            Dim dvd As New DataView(LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawDataTable)
                            dvd.Sort = "SortColumn asc, Val8 asc"
                            Me.GrdArList.DataSource = dvd.ToTable

                        End If
                    Catch ex As Exception
                        ' Renumbering failures are only logged. indexNoChanged may already be
                        ' True, and in that case the data is not stored.
                        UtilLog.DateLog(ex)
                    End Try

                End If
            End If
            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(98, "")
            ' Stores the cleaned data only when no renumbering happened, because a renumbered
            ' DataSub has been removed from its list.
            If Not indexNoChanged Then

                DataSub.LawViewHwpData(lawWorkDetType).HwpData = hwpData

            End If

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException


        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Labels starting with "별표" go to the AT list unchanged. Every other label goes to the FM
    ''' list. There, a "별지" label containing a number is rewritten, for example "별지 제4호서식" becomes
    ''' "4" and then "서식 4호", so it matches the FM list's own label form.
    ''' </summary>
    Public Sub addNewTableRow(indexDesc As String, title As String, inHwpData As String, Optional fileStateType As LawViewDataFileStateType = LawViewDataFileStateType.Null)
        If indexDesc.StartsWith("별표") Then
            LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.ATView, Nothing).LawDataAdd(title, indexDesc, True, inHwpData, "", "", fileStateType, LawViewDataFileType.klaw, LawRevPartType.NewDoc, "")
        Else
            Dim reMatcher As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(indexDesc, "\d{1,}")

            If Not (reMatcher Is Nothing OrElse reMatcher.Value Is Nothing OrElse reMatcher.Value.Trim.Length <= 0 OrElse IsNumeric(reMatcher.Value) = False) Then
                If indexDesc.StartsWith("별지") Then
                    indexDesc = indexDesc.Replace("별지 제", "").Replace("서식", "").Replace("호", "").Trim
                    indexDesc = "서식 " & indexDesc & "호"
                End If
            End If

            LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.FMView, Nothing).LawDataAdd(title, indexDesc, True, inHwpData, "", "", fileStateType, LawViewDataFileType.klaw, LawRevPartType.NewDoc, "")
        End If
    End Sub

    ''' <summary>
    ''' Parses the label into two numbers with IndexParser.ITEM_NO, as Addendum for "별표" labels and
    ''' as Spec otherwise. It returns the first row, in table order, whose numbers are not below the
    ''' label's: a greater first number, or an equal first and a second not below. For example,
    ''' label (3,0) against rows (1,0), (2,0), (3,1) gives 2. It returns -1 when every row is lower.
    ''' </summary>
    Public Function findInsertIndex(indexDesc As String) As Integer
        Dim Val1Index As Integer
        Dim Val2Index As Integer

        Dim _copyGadoTable As DataTable = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.ATView, Nothing).GetLawDataTable
        Dim _copySikTable As DataTable = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.FMView, Nothing).GetLawDataTable

        If indexDesc.StartsWith("별표") Then
            LawEditor.Biz.Structure.IndexParser.ITEM_NO(indexDesc, FrameWork.Com.LawPartType.Addendum, Val1Index, Val2Index)
            For index As Integer = 0 To _copyGadoTable.Rows.Count - 1
                Dim val1 As Integer
                Dim val2 As Integer
                Dim dr As DataRow = _copyGadoTable.Rows(index)
                LawEditor.Biz.Structure.IndexParser.ITEM_NO(dr("Val1"), LawPartType.Addendum, val1, val2)
                If (val1 > Val1Index) Or (Val1Index = val1 And val2 >= Val2Index) Then
                    Return index
                End If
            Next

        Else
            LawEditor.Biz.Structure.IndexParser.ITEM_NO(indexDesc, FrameWork.Com.LawPartType.Spec, Val1Index, Val2Index)
            For index As Integer = 0 To _copySikTable.Rows.Count - 1
                Dim val1 As Integer
                Dim val2 As Integer
                Dim dr As DataRow = _copySikTable.Rows(index)
                LawEditor.Biz.Structure.IndexParser.ITEM_NO(dr("Val1"), LawPartType.Spec, val1, val2)
                If (val1 > Val1Index) Or (Val1Index = val1 And val2 >= Val2Index) Then
                    Return index
                End If
            Next

        End If

        Return -1
    End Function

    ''' <summary>
    ''' Reports whether a row with the same two numbers already exists in the matching list. The
    ''' searched label is always parsed as Addendum. Rows are parsed as Addendum for the AT list and
    ''' as Spec for the FM list.
    ''' </summary>
    Public Function hasAtFmInLIst(ByVal indexDesc As String) As Boolean
        Dim indexVal1 As Integer
        Dim indexVal2 As Integer

        Dim table As DataTable
        Dim partType As FrameWork.Com.LawPartType

        partType = LawEditor.FrameWork.Com.LawPartType.Addendum
        LawEditor.Biz.Structure.IndexParser.ITEM_NO(indexDesc, FrameWork.Com.LawPartType.Addendum, indexVal1, indexVal2)

        If indexDesc.StartsWith("별표") Then
            partType = LawEditor.FrameWork.Com.LawPartType.Addendum
            table = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.ATView, Nothing).GetLawDataTable
        Else
            partType = LawEditor.FrameWork.Com.LawPartType.Spec
            table = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.FMView, Nothing).GetLawDataTable
        End If

        For index As Integer = 0 To table.Rows.Count - 1
            Dim val1 As Integer
            Dim val2 As Integer
            Dim dr As DataRow = table.Rows(index)
            Dim newIndexDesc As String = CStr(dr("Val1"))
            ' A row label such as "서식 5호" is rewritten to "별지 제5호서식" before parsing. Once such a
            ' row is met, partType stays Spec for the remaining rows.
            If newIndexDesc.StartsWith("서식") Then
                partType = LawEditor.FrameWork.Com.LawPartType.Spec
                newIndexDesc = newIndexDesc.Replace("서식", "").Trim
                newIndexDesc = "별지 제" & newIndexDesc.Trim() & "서식"
            End If

            LawEditor.Biz.Structure.IndexParser.ITEM_NO(newIndexDesc, partType, val1, val2)
            If indexVal1 = val1 And indexVal2 = val2 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Looks for an exact Val1 match in the AT list first, then in the FM list, either as given or
    ''' rewritten from "별지 제N호서식" to "서식 N호". The index is within whichever table matched, so it
    ''' alone does not tell which list. The row comes back through adoptData, which is Nothing
    ''' alongside -1 when nothing matches.
    ''' </summary>
    Public Function getAdoptATFMObject(ByRef adoptData As DataRow, ByVal indexDesc As String) As Integer
        Dim _copyGadoTable As DataTable = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.ATView, Nothing).GetLawDataTable
        Dim _copySikTable As DataTable = LawViewMainLawData.LawViewLawSubUtil(Com.LawViewType.FMView, Nothing).GetLawDataTable

        For index As Integer = 0 To _copyGadoTable.Rows.Count - 1
            Dim dr As DataRow = _copyGadoTable.Rows(index)
            If dr("Val1").Equals(indexDesc) Then
                adoptData = dr
                Return index

            End If
        Next

        For index As Integer = 0 To _copySikTable.Rows.Count - 1
            Dim dr As DataRow = _copySikTable.Rows(index)
            If dr("Val1").Equals(indexDesc) Or dr("Val1").Equals(indexDesc.Replace("서식", "").Replace("별지 제", "서식 ")) Then
                adoptData = dr
                Return index
            End If
        Next

        adoptData = Nothing
        Return -1
    End Function


    ''' <summary>
    ''' After any cell edit, the row's Val2 is written back as the title of the entry keyed by Val8,
    ''' so a renamed title reaches the law data without a rebuild.
    ''' </summary>
    Private Sub GridView2_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView2.CellValueChanged

        If e.RowHandle >= 0 Then
            Dim titleObj As Object = GridView2.GetRowCellValue(e.RowHandle, "Val2")
            Dim keyObj As Object = GridView2.GetRowCellValue(e.RowHandle, "Val8")

            _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(keyObj).LawTitle = titleObj
        End If


    End Sub

    ''' <summary>
    ''' Row colours: the foreground is red when the file state is Null and black otherwise, and also
    ''' red for the "&lt;삭 제&gt;" marker. The row whose key equals the current view's remembered key
    ''' gets a sky-blue background and a bold red font when its state is Null. The second state
    ''' block repeats the first, and its result is the one kept.
    ''' </summary>
    Private Sub GridView2_RowStyle(ByVal sender As Object, ByVal args As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView2.RowStyle
        If workspaceDataList IsNot Nothing Then
            Dim num As Object
            Dim dataFile As LawViewDataFileStateType
            Dim dataState1 As LawViewDataFileStateType
            If args.RowHandle >= 0 Then

                num = GridView2.GetRowCellValue(args.RowHandle, "Val1")
                If Not IsDBNull(GridView2.GetRowCellValue(args.RowHandle, "Val8")) Then
                    dataFile = CInt(GridView2.GetRowCellValue(args.RowHandle, "Val4"))
                End If

                If dataFile = LawViewDataFileStateType.Null Then
                    args.Appearance.ForeColor = Color.Red
                Else
                    args.Appearance.ForeColor = Color.Black
                End If
            End If

            If args.RowHandle >= 0 Then

                If Not IsDBNull(GridView2.GetRowCellValue(args.RowHandle, "Val4")) Then
                    dataState1 = CInt(GridView2.GetRowCellValue(args.RowHandle, "Val4"))
                End If

                If dataState1 = LawViewDataFileStateType.Null Then
                    args.Appearance.ForeColor = Color.Red
                Else
                    args.Appearance.ForeColor = Color.Black
                End If
            End If

            If args.RowHandle >= 0 Then
                Dim ModState As String = String.Empty
                If Not IsDBNull(GridView2.GetRowCellValue(args.RowHandle, "Val10")) Then
                    ModState = CStr(GridView2.GetRowCellValue(args.RowHandle, "Val10"))
                End If

                If ModState = "<삭 제>" Then
                    args.Appearance.ForeColor = Color.Red
                End If
            End If
            ' Painting refreshes LawKeyNow from the per-view key. GridView2_RowCellStyle reads the
            ' value left here.
            If Me._lawViewType = Com.LawViewType.ATView Then
                LawKeyNow = AT_LawKeyNow
            ElseIf Me._lawViewType = Com.LawViewType.FMView Then
                LawKeyNow = FM_LawKeyNow
            End If

            If LawKeyNow = "" Then
                Return
            End If

            If args.RowHandle >= 0 Then
                Dim rowLawKey As String

                ' Rows without a key keep FileDelete and are never shown in the highlighted style.
                Dim RowState As LawViewDataFileStateType = LawViewDataFileStateType.FileDelete

                If Not IsDBNull(GridView2.GetRowCellValue(args.RowHandle, "Val8")) Then
                    RowState = CInt(GridView2.GetRowCellValue(args.RowHandle, "Val4"))
                End If


                rowLawKey = CType(GridView2.GetRowCellValue(args.RowHandle, "Val8"), String)


                If rowLawKey = LawKeyNow Then
                    If (RowState = LawViewDataFileStateType.Null) Then
                        args.Appearance.BackColor = Color.SkyBlue
                        args.Appearance.ForeColor = Color.Red
                        args.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
                    Else
                        args.Appearance.ForeColor = Color.Black
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' The focused row gets a light-grey background. Its text is red when the file state is Null or
    ''' the "&lt;삭 제&gt;" marker is set, and bold when it is also the remembered row in the Null
    ''' state. LawKeyNow is the value last set by GridView2_RowStyle.
    ''' </summary>
    Private Sub GridView2_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView2.RowCellStyle

        If Not workspaceDataList Is Nothing Then
            If e.RowHandle = GridView2.FocusedRowHandle Then
                e.Appearance.BackColor = Color.LightGray
                e.Appearance.ForeColor = Color.Empty

                Dim dataState As LawViewDataFileStateType
                Dim num As Object = GridView2.GetRowCellValue(e.RowHandle, "Val1")

                ' The state is read only when the row has a key and a Val4 value; otherwise the
                ' default value of dataState is compared.
                If Not IsDBNull(GridView2.GetRowCellValue(e.RowHandle, "Val8")) AndAlso Not GridView2.GetRowCellValue(e.RowHandle, "Val4") Is Nothing Then
                    dataState = CInt(GridView2.GetRowCellValue(e.RowHandle, "Val4"))
                End If

                If dataState = LawViewDataFileStateType.Null Then
                    e.Appearance.ForeColor = Color.Red
                End If

                Dim ModState As String = String.Empty

                If Not IsDBNull(GridView2.GetRowCellValue(e.RowHandle, "Val10")) Then
                    ModState = CStr(GridView2.GetRowCellValue(e.RowHandle, "Val10"))
                End If


                If ModState = "<삭 제>" Then
                    e.Appearance.ForeColor = Color.Red
                End If

                Dim keyObj As String = CType(GridView2.GetRowCellValue(e.RowHandle, "Val8"), String)
                If keyObj = LawKeyNow Then

                    If dataState = LawViewDataFileStateType.Null Then
                        e.Appearance.BackColor = Color.LightGray
                        e.Appearance.ForeColor = Color.Red
                        e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
                    End If

                End If
            End If


        End If

    End Sub

End Class
