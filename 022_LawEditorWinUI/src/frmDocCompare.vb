' Shows two rich-text documents side by side in read-only viewers and lists the paragraphs where
' they differ. On Load, SetHwpData fills both viewers from the constructor data or from the owning
' main form and resets their formatting. SetGridColumn then binds the difference table, and
' initCompareLine builds the position strip. The compare button rebuilds the strip and runs
' CompareHwp, which refills the difference table. Grid clicks, scrolling and strip clicks then
' move the carets in both viewers. Scroll handlers share gv_scrollRowCount and the two cached
' scroll maxima, which initCompareLine and the GotFocus handlers keep current.
Imports DevExpress.XtraEditors
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
''' <summary>
''' The parameterless fallbacks in SetHwpData cast Owner to frmMain, so the form must be shown with
''' a frmMain owner whenever either document string is left as Nothing.
''' </summary>
Public Class frmDocCompare

    Public workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Each row holds a 1-based order number, the original line text, the modified line text and
    ''' two "list,para,pos" locators. CompareHwp fills it, and the grid click reads the locators by
    ''' column index 3 and 4.
    ''' </summary>
    Public dt_diffList As New DataTable
    ''' <summary>
    ''' Nothing here, or in targetHwpData, makes SetHwpData fetch the data from the owner form at
    ''' Load time.
    ''' </summary>
    Dim sourceHwpData As String
    Dim targetHwpData As String

    ''' <summary>
    ''' Cached scroll maximum of the original viewer, used as the divisor when turning a scroll
    ''' position into a percentage; refreshed by initCompareLine and on GotFocus.
    ''' </summary>
    Dim gv_oriMaxVScrollLocation As Integer '원문, 비교문 content영역의 Vertical Scroll bar pixel 높이 값
    ''' <summary>
    ''' Same as the original-side maximum, but for the modified viewer.
    ''' </summary>
    Dim gv_modMaxVScrollLocation As Integer '원문, 비교문 content영역의 Vertical Scroll bar pixel 높이 값

    ''' <summary>
    ''' Number of blank rows in the position strip, kept between 1 and 100 by initCompareLine;
    ''' scroll handlers scale percentages by it.
    ''' </summary>
    Dim gv_scrollRowCount As Integer = 100

    Private AzUtil As ProcessBase
    ''' <summary>
    ''' Maps a position-strip row index to a LawPart whose stored position the strip MouseUp handler
    ''' jumps to; created empty on Load.
    ''' </summary>
    Private spotParaMapList As Dictionary(Of Integer, LawPart)

    ''' <summary>
    ''' Only stores the arguments, because Owner is not yet set here; resolving missing data is
    ''' deferred to SetHwpData during Load.
    ''' </summary>
    Public Sub New(ByVal workspaceDataList As LawViewMainList, Optional ByVal sourceHwpData As String = Nothing, Optional ByVal targetHwpData As String = Nothing)

        InitializeComponent()
        Me.workspaceDataList = workspaceDataList

        Me.sourceHwpData = sourceHwpData
        Me.targetHwpData = targetHwpData

        '2010.1.26 회색화 테스트
        LawUtilCom.LawFormInit(Me.Controls)

    End Sub

    ''' <summary>
    ''' Rebuilding the strip on resize makes the item height follow the new list height so the rows
    ''' still span the whole strip.
    ''' </summary>
    Private Sub frmDocCompare_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        initCompareLine()
    End Sub

    ''' <summary>
    ''' Order matters: the viewers must hold their documents before initCompareLine reads their last
    ''' paragraph and scroll maximum, and the table columns must exist before any compare adds rows.
    ''' </summary>
    Private Sub frmDocCompare_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        SetHwpData()

        SetGridColumn()

        initCompareLine()

        Me.ilb_compareSpotList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder

        spotParaMapList = New Dictionary(Of Integer, LawPart)

    End Sub

    'dataGride 열
    Private Sub SetGridColumn()
        ' Column order is relied on positionally by addRow in CompareHwp and by index (3 and 4) in
        ' the grid click handler.
        dt_diffList.Columns.Add("col_order", GetType(Integer))
        dt_diffList.Columns.Add("col_original", GetType(String))
        dt_diffList.Columns.Add("col_modified", GetType(String))
        dt_diffList.Columns.Add("col_original_locate", GetType(String))
        dt_diffList.Columns.Add("col_modified_locate", GetType(String))

        gc_diffList.DataSource = dt_diffList

    End Sub

    ''' <summary>
    ''' Loads the source into the original viewer and the target into the modified viewer, each on
    ''' top of the same template, with colors, underline and shading reset so only the text is
    ''' compared visually.
    ''' </summary>
    Private Sub SetHwpData()

        Dim tempHwpEdit As New FrameWork.HwpControl.LEHwpEdit

        Try

            ' Precondition: Owner is a frmMain, otherwise the cast yields Nothing and the member
            ' access throws, which reaches Load through the rethrow below.
            If sourceHwpData Is Nothing OrElse targetHwpData Is Nothing Then

                Dim viewType = CType(Me.Owner, frmMain).workspaceEditorTab.SelectLawViewType

                ' 편집탭에서 호출시 자료 제공
                If CType(Me.Owner, frmMain).workspaceEditorTab.HeaderTop.SelectIndex = CType(Me.Owner, frmMain).workspaceEditorTab.LawContentIndex Then
                    ' From the content tab only the target is replaced; sourceHwpData keeps
                    ' whatever the constructor passed.
                    targetHwpData = _
                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing) _
                            .GetLawData("").LawViewHwpData(LawWorkDetType.Free).HwpData
                Else
                    ' 문서탭에서 비교시 문서탭에서 자료 제공
                    sourceHwpData = CType(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Org).UtilHwp.GetData(False)
                    ' From the document tab both sides are overwritten with the Org and Rev
                    ' controls' data, discarding any constructor values.
                    targetHwpData = CType(Me.Owner, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Rev).UtilHwp.GetData(False)
                End If

            End If

            ' Both viewers open the same template read-only, so the pasted content lands in an
            ' identical base layout.
            LeHwpOriginal_FormFix.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, FrameWork.Resource.RFiles.COM_TMPT_04), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.HwpFileOpenModeRead, False)
            LeHwpModified_FormFix.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, FrameWork.Resource.RFiles.COM_TMPT_04), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.HwpFileOpenModeRead, False)

            ' The scratch editor is used so the formatting reset happens outside the visible
            ' viewers: select everything, force black text, no underline and white shading, then
            ' copy into the original viewer.
            tempHwpEdit.SetData(sourceHwpData, False)
            tempHwpEdit.UtilHwp.MovePos(2)
            tempHwpEdit.UtilHwp.SelectAll()
            tempHwpEdit.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
            tempHwpEdit.UtilHwp.setUnderLine(False, "", False)
            tempHwpEdit.UtilHwp.setShadeColor(RGB(255, 255, 255), "")
            tempHwpEdit.UtilHwp.Copy()
            LeHwpOriginal_FormFix.UtilHwp.Paste()

            tempHwpEdit.SetData(targetHwpData, False)

            tempHwpEdit.UtilHwp.MovePos(2)
            tempHwpEdit.UtilHwp.SelectAll()
            tempHwpEdit.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
            tempHwpEdit.UtilHwp.setUnderLine(False, "", False)
            tempHwpEdit.UtilHwp.setShadeColor(RGB(255, 255, 255), "")

            ' The target goes through the system clipboard first; when PasteClip reports False,
            ' the control's own Copy and Paste are used instead.
            tempHwpEdit.UtilHwp.SelectAll()
            tempHwpEdit.UtilHwp.CopyClip()
            If LeHwpModified_FormFix.UtilHwp.PasteClip = False Then
                tempHwpEdit.UtilHwp.Copy()
                LeHwpModified_FormFix.UtilHwp.Paste()
            End If

            ' Table cells are recoloured separately, cell block by cell block. The first pass
            ' ignores hccp(0)'s stored position and starts from a fixed position. Later passes
            ' start one step past each stored table position.
            If LeHwpOriginal_FormFix.UtilHwp.hasObject() Then
                Dim hccp As New List(Of HwpCtrlPos)
                LeHwpOriginal_FormFix.UtilHwp.getTbCtrlPos(hccp, True)

                For t As Integer = 0 To hccp.Count - 1
                    If t = 0 Then
                        LeHwpOriginal_FormFix.UtilHwp.SetPos(1, 0, 0)
                    Else
                        With hccp(t)
                            LeHwpOriginal_FormFix.UtilHwp.SetPos(.List, .Para, .Pos)
                            LeHwpOriginal_FormFix.UtilHwp.MoveRight()
                        End With
                    End If
                    LeHwpOriginal_FormFix.UtilHwp.MoveRight()
                    LeHwpOriginal_FormFix.UtilHwp.TableCellBlockExtendAbs()
                    LeHwpOriginal_FormFix.UtilHwp.TableColEnd()
                    LeHwpOriginal_FormFix.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

                Next
            End If
            ' Same table recolouring as the original side, but each block is widened with
            ' TableColPageDown and NextRowCell. No extra MoveRight is done after positioning.
            If LeHwpModified_FormFix.UtilHwp.hasObject Then
                Dim hccp As New List(Of HwpCtrlPos)
                LeHwpModified_FormFix.UtilHwp.getTbCtrlPos(hccp, True)

                For t As Integer = 0 To hccp.Count - 1
                    If t = 0 Then
                        LeHwpModified_FormFix.UtilHwp.SetPos(1, 0, 0)
                    Else
                        With hccp(t)
                            LeHwpModified_FormFix.UtilHwp.SetPos(.List, .Para, .Pos)
                            LeHwpModified_FormFix.UtilHwp.MoveRight()
                        End With
                    End If
                    LeHwpModified_FormFix.UtilHwp.TableCellBlockExtendAbs()
                    LeHwpModified_FormFix.UtilHwp.TableColPageDown()
                    LeHwpModified_FormFix.UtilHwp.TableColEnd()
                    LeHwpModified_FormFix.UtilHwp.NextRowCell()
                    LeHwpModified_FormFix.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                Next

            End If

            LeHwpOriginal_FormFix.UtilHwp.MovePos(2)
            LeHwpModified_FormFix.UtilHwp.MovePos(2)

            ' With toolbars hidden and read-only open mode, the viewers act purely as displays.
            LeHwpOriginal_FormFix.UtilHwp.SetToolBar(ToolBarType.HWP_TOOLBAR_NONE)
            LeHwpModified_FormFix.UtilHwp.SetToolBar(ToolBarType.HWP_TOOLBAR_NONE)

        Catch tiex As Threading.ThreadInterruptedException
        Catch taex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interruption and abort are swallowed above; anything else propagates to the
            ' Load handler.
            Throw ex
        Finally
            ' Disposal runs on every path, including swallowed thread exceptions and rethrown
            ' errors.
            tempHwpEdit.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the original viewer's current content to a user-chosen file; nothing happens unless
    ''' the dialog returns OK.
    ''' </summary>
    Private Sub LbtnSave1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sFileNm As String = ""
        Dim oResult As DialogResult

        oResult = UtilUI.SaveFile("", UtilUI.FilterType.HwpDoc, sFileNm, Nothing)
        If oResult = DialogResult.OK Then
            Me.LeHwpOriginal_FormFix.UtilHwp.SaveAs(sFileNm)
        End If

    End Sub

    ''' <summary>
    ''' Same as the original-side save, for the modified viewer.
    ''' </summary>
    Private Sub LbtnSave2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sFileNm As String = ""
        Dim oResult As DialogResult

        oResult = UtilUI.SaveFile("", UtilUI.FilterType.HwpDoc, sFileNm, Nothing)
        If oResult = DialogResult.OK Then
            Me.LeHwpModified_FormFix.UtilHwp.SaveAs(sFileNm)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the original viewer's content read-only. It does not reapply SetHwpData's
    ''' formatting reset or rerun the comparison, so dt_diffList keeps the old rows until the next
    ''' compare.
    ''' </summary>
    Private Sub LbtnOpen1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sFileNm As String = ""
        Dim oResult As DialogResult

        oResult = UtilUI.OpenFile("", UtilUI.FilterType.HwpDoc, sFileNm)
        If oResult = DialogResult.OK Then
            Me.LeHwpOriginal_FormFix.UtilHwp.Open(sFileNm, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.HwpFileOpenModeRead, False)
        End If

    End Sub

    ''' <summary>
    ''' Same as the original-side open, for the modified viewer.
    ''' </summary>
    Private Sub LbtnOpen2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sFileNm As String = ""
        Dim oResult As DialogResult

        oResult = UtilUI.OpenFile("", UtilUI.FilterType.HwpDoc, sFileNm)
        If oResult = DialogResult.OK Then
            Me.LeHwpModified_FormFix.UtilHwp.Open(sFileNm, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.HwpFileOpenModeRead, False)
        End If

    End Sub

    ''' <summary>
    ''' Using the data-source row index rather than the visible row keeps the lookup correct even if
    ''' the grid view reorders rows.
    ''' </summary>
    Private Sub gc_compareList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gc_diffList.Click

        Dim tempDataTable As DataTable = CType(gc_diffList.DataSource, DataTable)
        Dim selectedIndex As Integer = gv_diffList.GetFocusedDataSourceRowIndex

        If selectedIndex >= 0 Then

            Dim LocateNum1 As String = tempDataTable.Rows(selectedIndex)(3).ToString
            Dim LocateNum2 As String = tempDataTable.Rows(selectedIndex)(4).ToString

            ' Any error, such as a locator with fewer than three parts, is swallowed and the click
            ' simply does nothing more.
            Try
                Dim ciList, cpList, cpoList As Integer
                Dim cpList1, cpList2 As Integer

                ' Each viewer is sent to its end, its position is read, and it is returned to the
                ' beginning before the caret is placed.
                LeHwpOriginal_FormFix.UtilHwp.MoveToEnd()
                LeHwpOriginal_FormFix.UtilHwp.GetPos(ciList, cpList1, cpoList)

                LeHwpOriginal_FormFix.UtilHwp.MoveToBegin()

                LeHwpModified_FormFix.UtilHwp.MoveToEnd()
                LeHwpModified_FormFix.UtilHwp.GetPos(ciList, cpList2, cpoList)
                LeHwpModified_FormFix.UtilHwp.MoveToBegin()

                ' A side with no line in this difference has an empty locator, so it has no comma
                ' and that viewer is left at its beginning.
                If LocateNum1.Contains(",") Then

                    ' Example: locator "0,12,0" gives list 0, paragraph 12, position 0. The caret
                    ' is set there, scrolled into view and the whole paragraph is selected.
                    ciList = UtilString.toInt(LocateNum1.Split(","c)(0))
                    cpList = UtilString.toInt(LocateNum1.Split(","c)(1))
                    cpoList = UtilString.toInt(LocateNum1.Split(","c)(2))

                    LeHwpOriginal_FormFix.UtilHwp.SetPos(ciList, cpList, cpoList)
                    LeHwpOriginal_FormFix.UtilHwp.MoveCurrentCaret()
                    LeHwpOriginal_FormFix.UtilHwp.SelectPara()

                End If

                '비교문서 선택한 사항에 대해서 커서를 이동함.
                If LocateNum2.Contains(",") Then

                    ciList = UtilString.toInt(LocateNum2.Split(","c)(0))
                    cpList = UtilString.toInt(LocateNum2.Split(","c)(1))
                    cpoList = UtilString.toInt(LocateNum2.Split(","c)(2))

                    LeHwpModified_FormFix.UtilHwp.SetPos(ciList, cpList, cpoList)
                    LeHwpModified_FormFix.UtilHwp.MoveCurrentCaret()
                    LeHwpModified_FormFix.UtilHwp.SelectPara()

                End If

            Catch ex As Exception
            End Try

        End If

    End Sub

    Private Sub LeHwpOriginal_FormFix_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeHwpOriginal_FormFix.GotFocus
        ' Refreshed on focus because opening another file changes the document height after
        ' initCompareLine ran.
        gv_oriMaxVScrollLocation = LeHwpOriginal_FormFix.UtilHwp.getScrollVPosMax()
    End Sub

    Private Sub LeHwpModified_FormFix_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeHwpModified_FormFix.GotFocus
        gv_modMaxVScrollLocation = LeHwpModified_FormFix.UtilHwp.getScrollVPosMax()
    End Sub
    '원문 Scroll 이 움직인 경우
    Private Sub LeHwpOriginal_FormFix_HwpOnScroll(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnScrollEvent) Handles LeHwpOriginal_FormFix.HwpOnScroll
        Try
            ' While the strip has focus the user is driving it, so scroll events are ignored to
            ' avoid fighting the selection.
            If ilb_compareSpotList.Focused Then
                Exit Sub
            End If

            ' Example: position 1500 of maximum 3000 gives 50 percent, and with 100 strip rows
            ' gives row 50. The percentage is rounded first, so the mapping moves in whole-percent
            ' steps.
            Dim nowScrollLocation As Integer = CInt(LeHwpOriginal_FormFix.UtilHwp.getScrollVPos() / gv_oriMaxVScrollLocation * 100)
            Dim rowIndex As Integer = CInt(nowScrollLocation / 100 * gv_scrollRowCount)

            ilb_compareSpotList.SelectedIndex = rowIndex
        Catch ex As Exception
            ' Errors such as an out-of-range row index are only logged; the strip selection just
            ' stays where it was.
            UtilLog.DateLog(ex)
        End Try

    End Sub
    '비교문 Scroll 이 움직인 경우
    Private Sub LeHwpModified_FormFix_HwpOnScroll(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnScrollEvent) Handles LeHwpModified_FormFix.HwpOnScroll
        If ilb_compareSpotList.Focused Then
            Exit Sub
        End If

        ' This is the same percent-then-row mapping as the original side, but it uses the modified
        ' document's own maximum. The Catch below logs any error, as on the original side.
        Try
            Dim nowScrollLocation As Integer = CInt(LeHwpModified_FormFix.UtilHwp.getScrollVPos() / gv_modMaxVScrollLocation * 100)
            Dim rowIndex As Integer = CInt(nowScrollLocation / 100 * gv_scrollRowCount)

            ilb_compareSpotList.SelectedIndex = rowIndex
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

    End Sub
    Private Sub tb_compareSpotList_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ilb_compareSpotList.MouseUp

        ' The selected strip row must have an entry in spotParaMapList; otherwise only the caret
        ' refresh at the end runs.
        If spotParaMapList IsNot Nothing AndAlso spotParaMapList.Count > 0 AndAlso spotParaMapList.ContainsKey(ilb_compareSpotList.SelectedIndex) Then
            Dim lp As LawPart = spotParaMapList(ilb_compareSpotList.SelectedIndex)

            If lp IsNot Nothing Then
                ' The original viewer always goes to the part's own position; the modified viewer
                ' goes to the position of the connected part.
                LeHwpOriginal_FormFix.UtilHwp.MovePos(lp.m_pos_list, lp.m_pos_para, lp.m_pos_posi)

                If lp.m_conn_lawi Is Nothing Then
                    Dim tempCount As Integer = 0
                    ' When the part has no connected counterpart, the walk follows m_next_lawi to
                    ' the first part that has one. It stops after at most 102 steps or at the end
                    ' of the chain.
                    Do While lp IsNot Nothing AndAlso lp.m_conn_lawi Is Nothing
                        lp = lp.m_next_lawi
                        If tempCount > 100 Then
                            Exit Do
                        End If
                        tempCount = tempCount + 1
                    Loop
                End If

                If lp IsNot Nothing AndAlso lp.m_conn_lawi IsNot Nothing Then
                    LeHwpModified_FormFix.UtilHwp.MovePos(lp.m_conn_lawi.m_pos_list, lp.m_conn_lawi.m_pos_para, lp.m_conn_lawi.m_pos_posi)
                Else
                    ' With no connected part found, the modified viewer is sent to the end of its
                    ' document.
                    LeHwpModified_FormFix.UtilHwp.MoveFileBottom()
                End If
            End If

        End If

        ' Runs even when no mapping exists, so both carets are always scrolled into view after a
        ' strip click.
        LeHwpOriginal_FormFix.UtilHwp.MoveCurrentCaret()
        LeHwpModified_FormFix.UtilHwp.MoveCurrentCaret()

    End Sub

    Public Sub initCompareLine()

        ' Example: last paragraphs 37 and 12 give 37 rows; 40 and 250 give 250, capped to 100; 0
        ' and 0 fall back to 100.
        gv_scrollRowCount = Math.Max(LeHwpOriginal_FormFix.UtilHwp.getLastPara, LeHwpModified_FormFix.UtilHwp.getLastPara)

        If gv_scrollRowCount = 0 Or gv_scrollRowCount > 100 Then
            gv_scrollRowCount = 100
        End If

        ' The 1.1 factor leaves slack so all rows fit. Example: height 440 with 100 rows gives 440
        ' / 110 = 4 pixels per row.
        ilb_compareSpotList.ItemHeight = CInt(ilb_compareSpotList.Height / (gv_scrollRowCount * 1.1))

        ilb_compareSpotList.Items.Clear()

        For t As Integer = 1 To gv_scrollRowCount
            ' Items are blank; the list serves only as a clickable position strip whose index maps
            ' to a scroll fraction.
            ilb_compareSpotList.Items.Add("")
        Next

        gv_oriMaxVScrollLocation = LeHwpOriginal_FormFix.UtilHwp.getScrollVPosMax()
        gv_modMaxVScrollLocation = LeHwpModified_FormFix.UtilHwp.getScrollVPosMax()

    End Sub

    Private Sub tb_compareSpotList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ilb_compareSpotList.MouseUp


    End Sub

    '문서비교
    Private Sub btnExecuteCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecuteCompare.Click
        ' The strip is rebuilt first so its row count and scroll maxima match the documents as
        ' they are now.
        initCompareLine()
        CompareHwp()
    End Sub

    ''' <summary>
    ''' 두 문서를 문단 단위로 맞대어(최장 공통 문단열) 다른 문단을 차이 목록에 올린다. 위치는 본문의 "list,para,pos".
    ''' </summary>
    Private Sub CompareHwp()
        ' Lines are split on LF after CRLF is normalised. Matching uses trimmed text, so lines
        ' differing only in outer whitespace count as equal, while the untrimmed text is what the
        ' grid shows.
        Dim ori As String() = LeHwpOriginal_FormFix.UtilHwp.GetTextNotrim().Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        Dim modi As String() = LeHwpModified_FormFix.UtilHwp.GetTextNotrim().Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        ' VB bounds are inclusive, so the array has one extra row and column that stay 0 as the
        ' base case. lcs(i, j) holds the longest common line count of ori(i..) and modi(j..),
        ' filled from the end backwards.
        Dim lcs(ori.Length, modi.Length) As Integer
        For i As Integer = ori.Length - 1 To 0 Step -1
            For j As Integer = modi.Length - 1 To 0 Step -1
                lcs(i, j) = If(ori(i).Trim = modi(j).Trim, lcs(i + 1, j + 1) + 1, Math.Max(lcs(i + 1, j), lcs(i, j + 1)))
            Next
        Next
        ' An index of -1 means that side has no line, giving empty text and an empty locator.
        ' Otherwise the locator is "0,<line index>,0", using the line index as the paragraph
        ' number.
        Dim addRow = Sub(o As Integer, m As Integer) dt_diffList.Rows.Add(dt_diffList.Rows.Count + 1, If(o < 0, "", ori(Math.Max(o, 0))), If(m < 0, "", modi(Math.Max(m, 0))), If(o < 0, "", "0," & o & ",0"), If(m < 0, "", "0," & m & ",0"))
        ' Only rows are cleared, so repeated compares replace the list while the columns stay
        ' bound.
        dt_diffList.Rows.Clear()
        Dim a As Integer = 0, b As Integer = 0
        ' Matching lines are skipped. A differing pair is reported together when the table shows
        ' that replacing both costs no match. Otherwise a one-sided row is added in the direction
        ' that keeps more matches. Example: ori A,B,C and modi A,X,C give lcs(1,1) = lcs(2,2) = 1,
        ' so one row (B, X) with locators "0,1,0" on both sides.
        Do While a < ori.Length OrElse b < modi.Length
            If a < ori.Length AndAlso b < modi.Length AndAlso ori(a).Trim = modi(b).Trim Then
                a += 1 : b += 1
            ElseIf a < ori.Length AndAlso b < modi.Length AndAlso lcs(a + 1, b + 1) = lcs(a, b) Then
                addRow(a, b) : a += 1 : b += 1
            ElseIf b >= modi.Length OrElse (a < ori.Length AndAlso lcs(a + 1, b) >= lcs(a, b + 1)) Then
                addRow(a, -1) : a += 1
            Else
                addRow(-1, b) : b += 1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Walks revision groups, parts and law indexes from last to first. It pairs m_curr_law_list(k)
    ''' with m_revv_law_list(k), edits the modified viewer at the revised part's paragraph and marks
    ''' the result as a revision. Working back to front means text inserted at a later paragraph
    ''' does not shift the paragraph numbers of earlier ones.
    ''' </summary>
    Private Sub btnViewCompareDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If AzUtil.AzData.revCoreData.m_revl_grp_list.Count > 0 Then

                For i As Integer = AzUtil.AzData.revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1

                    Dim rcg As RevCommandGroup = AzUtil.AzData.revCoreData.m_revl_grp_list(i)

                    ' Exit For here ends the loop over all remaining (earlier) groups, not only
                    ' this one; the same applies to parts in the check below.
                    If rcg.m_revl_indi_list Is Nothing Then Exit For

                    For j As Integer = rcg.m_revl_indi_list.Count - 1 To 0 Step -1
                        Dim rcp As RevCommandPart = rcg.m_revl_indi_list(j)

                        If rcp.m_revv_law_list Is Nothing Then Exit For

                        For k As Integer = rcp.m_revv_law_list.Count - 1 To 0 Step -1

                            ' Only indexes present in both lists are paired. Indexes beyond
                            ' m_curr_law_list are skipped.
                            If k < rcp.m_curr_law_list.Count Then

                                Dim orgLawPat As LawPart = rcp.m_curr_law_list(k)
                                Dim revLawPart As LawPart = rcp.m_revv_law_list(k)

                                If revLawPart IsNot Nothing Then

                                    LeHwpModified_FormFix.UtilHwp.SetPos(revLawPart.m_pos_list, revLawPart.m_pos_para, 0)

                                    Dim revCmd As Integer = -1

                                    Select Case rcp.m_rev_type
                                        ' The revised paragraph is marked. If an original part
                                        ' exists, its m_subl_chgw_list text is inserted as a new
                                        ' paragraph just above and marked too.
                                        Case LawRevPartType.ST_STAG_NEW

                                            LeHwpModified_FormFix.UtilHwp.SelectPara()
                                            LeHwpModified_FormFix.UtilHwp.setRevisionDef(RevsionMarkType.Modify, Nothing)

                                            If orgLawPat IsNot Nothing Then
                                                ' Inserting CRLF at the paragraph start splits off
                                                ' an empty paragraph above, and MovePrevPara lands
                                                ' in it for the insert.
                                                LeHwpModified_FormFix.UtilHwp.MoveParaBegin()
                                                LeHwpModified_FormFix.UtilHwp.InsertText(Chr(13) + Chr(10))
                                                LeHwpModified_FormFix.UtilHwp.MovePrevPara()
                                                LeHwpModified_FormFix.UtilHwp.InsertText(orgLawPat.m_subl_chgw_list)
                                                LeHwpModified_FormFix.UtilHwp.SelectPara()
                                                LeHwpModified_FormFix.UtilHwp.setRevisionDef(RevsionMarkType.Modify, Nothing)
                                            End If

                                        ' The insertion point is taken from the original part's
                                        ' connected chain: the first part with m_is_exist_ori set,
                                        ' within 102 steps. Without such a part, the revised
                                        ' part's paragraph set above is kept.
                                        Case LawRevPartType.ST_STAG_MOD_NEW

                                            If orgLawPat IsNot Nothing Then
                                                If orgLawPat.m_conn_lawi IsNot Nothing Then
                                                    revLawPart = orgLawPat.m_conn_lawi

                                                    Dim tempCount As Integer = 0
                                                    Do While revLawPart IsNot Nothing AndAlso revLawPart.m_is_exist_ori <> True

                                                        revLawPart = revLawPart.m_next_lawi
                                                        tempCount = tempCount + 1

                                                        If tempCount > 100 Then
                                                            Exit Do
                                                        End If
                                                    Loop

                                                    If revLawPart IsNot Nothing Then
                                                        LeHwpModified_FormFix.UtilHwp.SetPos(revLawPart.m_pos_list, revLawPart.m_pos_para, 0)
                                                    End If

                                                End If

                                                LeHwpModified_FormFix.UtilHwp.MoveParaBegin()
                                                LeHwpModified_FormFix.UtilHwp.InsertText(Chr(13) + Chr(10))
                                                LeHwpModified_FormFix.UtilHwp.MovePrevPara()
                                                LeHwpModified_FormFix.UtilHwp.InsertText(orgLawPat.m_subl_chgw_list)
                                                LeHwpModified_FormFix.UtilHwp.SelectPara()
                                                LeHwpModified_FormFix.UtilHwp.setRevisionDef(RevsionMarkType.Modify, Nothing)
                                            End If

                                        ' Only the revised paragraph is marked here.
                                        Case LawRevPartType.ST_ETAG_NEW
                                            LeHwpModified_FormFix.UtilHwp.SelectPara()
                                            LeHwpModified_FormFix.UtilHwp.setRevisionDef(RevsionMarkType.Modify, Nothing)
                                            If (rcp.m_revv_law_list Is Nothing OrElse rcp.m_revv_law_list.Count = 0) AndAlso (rcp.m_revv_law_list(0).m_ctxt_type <> LawCommonCd.ContextType.STR_CHAPTER And rcp.m_revv_law_list(0).m_ctxt_type <> LawCommonCd.ContextType.STR_SUBTITLE) Then

                                            End If
                                        ' These types make no edit to the viewer.
                                        Case LawRevPartType.ST_STAG_MOD_OLD, LawRevPartType.ST_ETAG_OLD, LawRevPartType.ST_ATAG_DEL
                                        Case LawRevPartType.ST_STAG_DEL
                                            ' Only revCmd changes; the viewer is not edited for
                                            ' deletions.
                                            revCmd = 3
                                    End Select

                                End If

                            Else
                                Continue For
                            End If

                        Next

                    Next

                Next

            End If

        Catch ex As Exception
            ' Any failure is logged and the walk stops; edits already made in the modified viewer
            ' remain.
            UtilLog.DateLog(ex)
        End Try

    End Sub

End Class
