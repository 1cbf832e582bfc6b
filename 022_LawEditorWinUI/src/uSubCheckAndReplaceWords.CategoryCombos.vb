' Parses a ★/▶/●-delimited category string into EasyLawTable and uses that table to drive three
' cascading combo boxes, which open the matching HWP document and rerun SearchWord. GetTextValue
' must fill EasyLawTable first, because every combo handler filters it. CboFirst builds
' CboSecond's items, and CboSecond builds CboThird's items, often by selecting an index that
' raises the next handler. The shared field openHwp holds the id of the open document, so the
' handlers and the grid click reload the document only when the id changes. The same partial class
' also lazily builds the sub-check controls on its tab pages, routes the tab buttons to the main
' worker and resets panels on close.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraTreeList.Nodes
Imports System.Threading
Imports DevExpress.XtraTreeList
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff

Imports System.Runtime.InteropServices

Partial Public Class uSubCheckAndReplaceWords
    Inherits DevExpress.XtraEditors.XtraUserControl


#Region "알법검토 전역변수"

#End Region



#Region "전역변수"
#End Region

#Region "전역함수"

    '-------------------------콤보용 DB,보조법령 파싱-------------------------
    Private Sub GetTextValue()
        ' Clearing first keeps a second parse from appending duplicate rows to those already
        ' loaded.
        EasyLawTable.Rows.Clear()
        Dim strEasyAnaly As String = LawEditorProgramInfo.EasyLawAnalysis
        ' Text before the first ★ lands in element 0, which the loop skips by starting at 1, so
        ' each later element is one first-level category.
        Dim ArrayEasyAnaly() As String = strEasyAnaly.Split(New Char() {"★"c})

        Dim ArrayFirstShape() As String
        Dim ArrayCommaFirstShape() As String
        Dim ArraySecondShape() As String
        Dim getFirstShape As String = ""
        Dim getSecondShape As String = ""
        Dim secondName As String = ""
        Dim thirdName As String = ""
        Dim FirstLevel As Integer = 0
        Dim secondLevel As Integer = 0
        Dim thirdLevel As Integer = 0


        Try
            ' Example: "★A▶B●C&D●E▶F" gives rows (A,B,C,D,1,1,1), (A,B,E,D,1,1,2) and
            ' (A,F,E,D,1,2,0), because secondName and thirdName carry over until they are
            ' overwritten.
            For i = 1 To ArrayEasyAnaly.Length - 1
                getFirstShape = ""
                getSecondShape = ""
                secondName = ""
                thirdName = ""
                Dim st As String = ArrayEasyAnaly(i)
                ArrayFirstShape = st.Split(New Char() {"▶"c})
                ' Element 0 of the ▶ split is the first-level name. A "name&tail" form keeps the
                ' tail in thirdName, which then fills every row of this segment until another &
                ' replaces it.
                getFirstShape = ArrayFirstShape(0).ToString.Trim
                If getFirstShape.Contains("&") Then
                    ArrayCommaFirstShape = getFirstShape.Split(New Char() {"&"c})
                    getFirstShape = ArrayCommaFirstShape(0)
                    thirdName = ArrayCommaFirstShape(1)
                End If
                ' FirstLevel numbers segments from 1 in parse order, secondLevel restarts for each
                ' segment and thirdLevel restarts for each ▶ piece.
                FirstLevel += 1
                secondLevel = 0
                For j = 1 To ArrayFirstShape.Length - 1
                    Dim str As String = ArrayFirstShape(j)
                    ArraySecondShape = str.Split(New Char() {"●"c})
                    secondLevel += 1
                    thirdLevel = 0
                    ' A piece containing ● is a second-level head followed by third-level items. A
                    ' piece without ● is a bare second-level entry, stored with thirdLevel 0.
                    If Not ArraySecondShape.Length = 1 Then
                        getSecondShape = ArraySecondShape(0).Trim

                        ' This branch drops everything from the & onward, unlike the other &
                        ' splits, which keep the tail in thirdName.
                        If getSecondShape.Contains("&") Then getSecondShape = getSecondShape.Substring(0,
                                                                                                      getSecondShape.IndexOf("&"))
                        For k = 1 To ArraySecondShape.Length - 1
                            secondName = ArraySecondShape(k).Trim
                            thirdLevel += 1
                            If secondName.Contains("&") Then
                                ArrayCommaFirstShape = secondName.Split(New Char() {"&"c})
                                secondName = ArrayCommaFirstShape(0)
                                thirdName = ArrayCommaFirstShape(1)
                            End If
                            Dim dr As DataRow
                            dr = EasyLawTable.NewRow
                            ' Column 0 is left unset. Columns 1 to 7 take the three texts, the &
                            ' tail and the three level numbers.
                            dr(1) = getFirstShape
                            dr(2) = getSecondShape
                            dr(3) = secondName
                            dr(4) = thirdName
                            dr(5) = FirstLevel
                            dr(6) = secondLevel
                            dr(7) = thirdLevel
                            EasyLawTable.Rows.Add(dr)
                        Next

                    Else
                        For k = 0 To ArraySecondShape.Length - 1
                            getSecondShape = ArraySecondShape(k).Trim
                            If getSecondShape.Contains("&") Then
                                ArrayCommaFirstShape = getSecondShape.Split(New Char() {"&"c})
                                getSecondShape = ArrayCommaFirstShape(0)
                                thirdName = ArrayCommaFirstShape(1)
                            End If
                            Dim dr As DataRow

                            dr = EasyLawTable.NewRow
                            dr(1) = getFirstShape
                            dr(2) = getSecondShape
                            ' secondName is reset only per segment, so here it holds the last
                            ' third-level text seen earlier in this segment, or "" if there was
                            ' none.
                            dr(3) = secondName
                            dr(4) = thirdName
                            dr(5) = FirstLevel
                            dr(6) = secondLevel
                            dr(7) = thirdLevel
                            EasyLawTable.Rows.Add(dr)
                        Next
                    End If
                Next
            Next
        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex3 As NullReferenceException
            ' A null reference anywhere in the parse is reported as the missing EasyLawText.txt
            ' file. Thread abort and interrupt exceptions are swallowed without a message.
            Call MessageHelper.openMessageBox("알법검토에 해당하는 Text파일이 없습니다. Conf 폴더의 'EasyLawText.txt'파일이 있는지 확인바랍니다")
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    '1->2단계로
    '라인 마다
    Private Sub CboFirst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboFirst.SelectedIndexChanged
        Try
            ' A non-zero index narrows the lower combos. Index 0 and -1 both fall to the Else
            ' branch, where only 0 triggers the whole-range load.
            If Not CboFirst.SelectedIndex = 0 Then
                CboSecond.Properties.Items.Clear()
                CboThird.Properties.Items.Clear()
                CboSecond.SelectedItem = Nothing
                CboThird.SelectedItem = Nothing
                Dim first As ComboBoxData = CboFirst.SelectedItem

                Dim Dv As DataView = Me.EasyLawTable.DefaultView
                ' Taking distinct (firstLv, second, secondLv) collapses the per-third-item rows
                ' into one row per second-level entry, so columns 0, 1 and 2 are those fields in
                ' that order.
                Dim dt As DataTable = Dv.ToTable(True, "firstLv", "second", "secondLv")

                ' A missing first selection maps to 1. If no row matches, sendDr(0) throws, and
                ' the generic catch logs the error and shows ERR0001.
                Dim sendDr As DataRow() = dt.Select(String.Format("firstLv = '{0}'", setComBoBoxData(first)))

                Dim ComBoList As New List(Of ComboBoxData)

                '호우
                If sendDr(0)(1) <> "" Then
                    ComBoList.Add(
                        New ComboBoxData(0, "전체"))
                    For Each dr In sendDr
                        ComBoList.Add(New ComboBoxData(dr(2), dr(1)))
                    Next
                End If
                '호우 콤보박스 세팅 
                If ComBoList.Count = 0 Then
                    CboSecond.Properties.ReadOnly = True
                ElseIf ComBoList(1).Text = "" Then
                    CboSecond.Properties.ReadOnly = False
                Else
                    CboSecond.Properties.Items.AddRange(ComBoList)
                    CboSecond.Properties.ReadOnly = False
                End If

                '3단계 콤보박스 세팅
                If ComBoList.Count = 0 Then
                    CboThird.Properties.ReadOnly = True
                    ' With no second level, the first-level document opens directly, and openHwp
                    ' records it so CboSecond's handler and the grid click skip reopening it.
                    LeHwpEditMain.UtilHwp.OpenHwpFile(LeHwpEditMain, first.ID, 0, Nothing, True)
                    openHwp = first.ID
                Else
                    CboThird.Properties.ReadOnly = False
                    ' Selecting index 0 (전체) raises CboSecond_SelectedIndexChanged, which cascades
                    ' into the third combo.
                    CboSecond.SelectedIndex = 0
                End If

                Call SearchWord()
            Else
                CboSecond.Properties.Items.Clear()
                CboThird.Properties.Items.Clear()
                CboSecond.SelectedItem = Nothing
                CboThird.SelectedItem = Nothing
                ' SelectedIndex is -1 when the combo is cleared. This check keeps that case to
                ' emptying the lower lists, without searching or opening a document.
                If CboFirst.SelectedIndex = 0 Then
                    CboSecond.Properties.ReadOnly = False
                    CboThird.Properties.ReadOnly = False
                    Call SearchWord()
                    ' Document 1 is opened for the whole range, the same id setComBoBoxData uses
                    ' when no first item is selected.
                    LeHwpEditMain.UtilHwp.OpenHwpFile(LeHwpEditMain, 1, 0, Nothing, True)
                    LeHwpEditMain.UtilHwp.MoveCurrentCaret()
                    openHwp = 1
                End If
            End If
        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    '2->3단계로
    Private Sub CboSecond_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSecond.SelectedIndexChanged
        Try
            Dim first_ID As Integer
            Dim second_ID As Integer
            CboThird.Properties.Items.Clear()
            CboThird.SelectedItem = Nothing
            Dim CboItemFirst As ComboBoxData = CboFirst.SelectedItem
            Dim CboItemSecond As ComboBoxData = CboSecond.SelectedItem
            Dim Dv As DataView = Me.EasyLawTable.DefaultView
            ' In this distinct table, dr(0) is the third text and dr(3) is thirdLv, which the loop
            ' below uses as text and ID.
            Dim dt As DataTable = Dv.ToTable(True, "third", "firstLv", "secondLv", "thirdLv")
            Dim ComBoList As New List(Of ComboBoxData)
            ' Example: first item ID 3 with second 전체 gives first_ID 3 and second_ID 1, so 전체
            ' filters by the rows numbered 1.
            setComBoBoxData(CboItemFirst, CboItemSecond, first_ID, second_ID)

            Dim sendDr As DataRow() = dt.Select(String.Format("firstLv = '{0}' AND secondLv = '{1}'", first_ID,
                                                               second_ID))

            ' sendDr(0) is read without a count check, so a filter with no match throws into the
            ' generic catch. The 전체 item is added only when the first match has third text.
            If sendDr(0)(0) <> "" Then ComBoList.Add(
                New ComboBoxData(0, "전체"))

            ' When the second combo is absent or 전체, no specific third entries are added, so the
            ' list holds at most the 전체 item.
            If CboItemSecond IsNot Nothing AndAlso Not CboItemSecond.Text = "전체" Then
                For Each dr As DataRow In sendDr

                    ComBoList.Add(
                        New ComboBoxData(dr(3), dr(0))) '실제 db 값, 텍스트 값
                Next
            End If
            ' The document is reloaded only when the first-level id differs from openHwp, which
            ' keeps the caret when only the lower combos change.
            If Not openHwp = first_ID Then
                LeHwpEditMain.UtilHwp.OpenHwpFile(LeHwpEditMain, first_ID, 0, Nothing, True)
                LeHwpEditMain.Focus()
                openHwp = first_ID
            End If

            '바로가기에서 후 이벤트 발생
            If Not FindDr Is Nothing Then
                ' When FindDr holds a row, its column 6 chooses the third item. A value of 0 locks
                ' the third combo and searches at once. Any other value selects the item with that
                ' ID, which raises CboThird's handler.
                If FindDr(6) = 0 Then
                    CboThird.Properties.ReadOnly = True
                    CboThird_SelectedIndexChanged(sender, New EventArgs)
                Else
                    CboThird.Properties.ReadOnly = False
                    Dim TempAComBo As ComboBoxData = ComBoList.Find(Function(x) x.ID = FindDr(6))
                    CboThird.SelectedItem = TempAComBo
                End If

            Else
                '일반 콤보 선택
                If ComBoList.Count = 0 Then
                    '3단계 내용 없을때.
                    CboThird.Properties.ReadOnly = True
                    '강제 검색
                    '본문찾기에서 내용없을때
                    With LeHwpEditMain1.UtilHwp
                        ' With no third items, the second-level text itself is searched across the
                        ' whole document in LeHwpEditMain1 before the third handler runs
                        ' SearchWord.
                        .findText(CboItemSecond.Text, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "")
                    End With


                    CboThird_SelectedIndexChanged(sender, New EventArgs)
                Else
                    '전체 선택
                    If ComBoList(0).Text = "" Then
                        CboThird.Properties.ReadOnly = True
                        CboThird_SelectedIndexChanged(sender, New EventArgs)
                    Else
                        CboThird.Properties.Items.AddRange(ComBoList)
                        CboThird.Properties.ReadOnly = False
                        ' Selecting index 0 raises CboThird's handler and its SearchWord call.
                        ' With the call after this block, SearchWord runs twice on this path.
                        CboThird.SelectedIndex = 0 '일반 저장이 문제가 됨 오픈시 서치
                    End If
                End If
            End If
            Call SearchWord()
        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Besides real selection changes, the other handlers call this directly to force a search when
    ''' the third combo is locked.
    ''' </summary>
    Private Sub CboThird_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboThird.SelectedIndexChanged
        Call SearchWord()
    End Sub


    ''' <summary>
    ''' The result is returned as Object so it can be formatted straight into the filter string. A
    ''' missing item yields 1, the first-level id for the whole range.
    ''' </summary>
    Private Function setComBoBoxData(ComboFirst As ComboBoxData) As Object
        If ComboFirst Is Nothing Then
            setComBoBoxData = 1 '1단계 전체
        Else
            setComBoBoxData = CInt(ComboFirst.ID)
        End If
    End Function

    ''' <summary>
    ''' Each id comes from the selected item's ID. A missing item, or 전체 on the second level, yields
    ''' 1.
    ''' </summary>
    Private Sub setComBoBoxData(firstComBoBox As ComboBoxData, secondComBoBox As ComboBoxData, ByRef first_ID As Integer,
                                ByRef second_ID As Integer)
        If firstComBoBox Is Nothing Then
            first_ID = 1
        Else
            first_ID = CInt(firstComBoBox.ID)
        End If
        If secondComBoBox Is Nothing Then
            second_ID = 1
        Else
            If secondComBoBox.Text = "전체" Then
                second_ID = 1
            Else
                second_ID = CInt(secondComBoBox.ID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A missing third item yields 0 and 전체 yields 1, so this overload tells "no third selection"
    ''' apart from 전체, while at the second level both give 1.
    ''' </summary>
    Private Sub setComBoBoxData(firstCboData As ComboBoxData, secondCboData As ComboBoxData,
                                thirdCboData As ComboBoxData, ByRef first_ID As Integer, ByRef second_ID As Integer,
                                ByRef Third_ID As Integer)
        If firstCboData Is Nothing Then
            first_ID = 1
        Else
            first_ID = CInt(firstCboData.ID)
        End If

        If secondCboData Is Nothing Then
            second_ID = 1
        Else
            If secondCboData.Text = "전체" Then
                second_ID = 1
            Else
                second_ID = CInt(secondCboData.ID)
            End If
        End If

        If thirdCboData Is Nothing Then
            Third_ID = 0
        Else
            If thirdCboData.Text = "전체" Then
                Third_ID = 1 '일단 전체일때 1로 ㄱㄱ
            Else
                Third_ID = CInt(thirdCboData.ID)
            End If
        End If
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        ' Enter in the search box runs the same handler as the search button.
        If e.KeyCode = Keys.Enter Then Call LbtnWordSearch_Click(sender, New EventArgs)
    End Sub

    Private Sub getSelctRow() Handles GridControl2.MouseClick
        ' Column 5 of the clicked row is the document id, and column 4 is the value passed as
        ' SetPos's second argument after the caret is moved to the beginning.
        returnDr = Me.GridView2.GetFocusedDataRow

        ' Only the reopen differs between the branches. The caret sequence runs either way, so the
        ' position is applied to the document that ends up open.
        If openHwp = returnDr(5) Then
            LeHwpEditMain.UtilHwp.MoveToBegin()
            LeHwpEditMain.UtilHwp.SetPos(0, CInt(returnDr(4)), 0)
            LeHwpEditMain.UtilHwp.MoveCurrentCaret()
        Else
            LeHwpEditMain.UtilHwp.OpenHwpFile(LeHwpEditMain, returnDr(5), 0, Nothing, True)
            LeHwpEditMain.UtilHwp.MoveToBegin()
            LeHwpEditMain.UtilHwp.SetPos(0, CInt(returnDr(4)), 0)
            LeHwpEditMain.UtilHwp.MoveCurrentCaret()
        End If
        ' Recording the id lets later clicks and CboSecond's handler skip reloading the same
        ' document.
        openHwp = CInt(returnDr(5))
    End Sub


    Private Sub LawBtn4_Click(sender As Object, e As EventArgs) Handles LawBtn4.Click
        Dim workArea As uLawEditorSub = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LayoutGroupItem(
            LawWorkDetType.법편집).LawWorkControl


        ' customSizeChk toggles the left panel between two-thirds and half of the editor width,
        ' with a fixed height of 531. For a 1200-pixel editor, the widths are 800 and 600, and the
        ' label swaps to match.
        If Me.customSizeChk = False Then
            workArea.pnLeft.Size = New Size(CInt(DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width / 1.5),
                                            531)
            Me.customSizeChk = True
            Me.LawBtn4.Text = "창축소"
        Else
            workArea.pnLeft.Size = New Size(CInt(DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width / 2),
                                            531)
            Me.customSizeChk = False
            Me.LawBtn4.Text = "창확대"
        End If

    End Sub

#End Region

    Private Sub XtraTabControl1_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) _
        Handles XtraTabControl1.SelectedPageChanged
        ' Each panel holds one lazily created sub-control, built on the first visit with
        ' LeHwpEditMain1 and reused after that. Any exception here is swallowed silently.
        Try
            '1단검토
            Dim sub_CheckWord As uSubCheckWords
            Dim sub_CheckSpace As uSubCheckSpaces
            Dim sub_CheckHanja As uSubCheckHanja
            Select Case XtraTabControl1.SelectedTabPageIndex
                Case 0 '단어찾기
                Case 1 '용어검토
                    ' A reused uSubCheckWordsNew has its underlines switched back on, because
                    ' BtnClose switches them off.
                    If PanelControl2.Controls.Count > 0 Then
                        PanelControl2.Controls(0).Select()
                        sub_CheckWordsNew = CType(PanelControl2.Controls(0), uSubCheckWordsNew)
                        sub_CheckWordsNew.SetUnderlineAll(True)
                    Else
                        sub_CheckWordsNew = New uSubCheckWordsNew(Me.LeHwpEditMain1)
                        sub_CheckWordsNew.Dock = DockStyle.Fill
                        PanelControl2.Controls.Add(sub_CheckWordsNew)
                    End If

                    If PanelControl2.Controls.Count > 0 Then
                        PanelControl2.Controls(0).Select()
                    Else
                        sub_CheckWord = New uSubCheckWords(Me.LeHwpEditMain1)
                        sub_CheckWord.Dock = DockStyle.Fill
                        PanelControl2.Controls.Add(sub_CheckWord)
                    End If
                Case 2 '공백지우기

                    ' The space-check control is built only once. Later visits just give it focus
                    ' again.
                    If PanelControl3.Controls.Count > 0 Then
                        PanelControl3.Controls(0).Select()
                    Else
                        sub_CheckSpace = New uSubCheckSpaces(LeHwpEditMain1)
                        sub_CheckSpace.Dock = DockStyle.Fill
                        PanelControl3.Controls.Add(sub_CheckSpace)
                    End If
                Case 3 '한자찾기
                    If PanelControl4.Controls.Count > 0 Then
                        PanelControl4.Controls(0).Select()
                    Else
                        sub_CheckHanja = New uSubCheckHanja(LeHwpEditMain1)
                        sub_CheckHanja.Dock = DockStyle.Fill
                        PanelControl4.Controls.Add(sub_CheckHanja)
                    End If
            End Select

            ' The log entry carries the tab index, for example "uSubCheckAndReplaceWords_2" for
            ' the space tab.
            frmMain.mainBackWorker.setLogMenuMoveHistory("uSubCheckAndReplaceWords_" & XtraTabControl1.SelectedTabPageIndex.ToString)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSearchWords_Click(sender As Object, e As EventArgs) Handles btn_tabSearchWords.Click
        ' Each tab button routes through LawReviewTool with the 정보체계 review type and its own check
        ' type, then logs the button name.
        DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawReviewTool(LawEditor.FrameWork.Com.LawReviewType.정보체계 _
            , LawEditor.FrameWork.Com.LawEasyCheckType.단어찾기)
        frmMain.mainBackWorker.setLogMenuMoveHistory("btnSearchWords")
    End Sub

    Private Sub btnCheckWords_Click(sender As Object, e As EventArgs) Handles btn_tabCheckWords.Click
        DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawReviewTool(LawEditor.FrameWork.Com.LawReviewType.정보체계 _
             , LawEditor.FrameWork.Com.LawEasyCheckType.용어검토)
        frmMain.mainBackWorker.setLogMenuMoveHistory("btnCheckWords")
    End Sub

    Private Sub btn_tabCheckSpace_Click(sender As Object, e As EventArgs) Handles btn_tabCheckSpace.Click
        ' The space-check button only shows a message and opens no tool, though the click is still
        ' logged.
        MessageBox.Show("개발 중 입니다.")
        frmMain.mainBackWorker.setLogMenuMoveHistory("btn_tabCheckSpace")
    End Sub

    Private Sub btn_tabCheckChinese_Click(sender As Object, e As EventArgs) Handles btn_tabCheckChinese.Click
        DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawReviewTool(LawEditor.FrameWork.Com.LawReviewType.정보체계 _
             , LawEditor.FrameWork.Com.LawEasyCheckType.한자찾기변환)
        frmMain.mainBackWorker.setLogMenuMoveHistory("btn_tabCheckChinese")
    End Sub


    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btn_close.Click

        ' Underlines switched on by the terms tab are cleared before the panel closes.
        If Me.PanelControl2.Controls.Count > 0 Then
            sub_CheckWordsNew = CType(Me.PanelControl2.Controls(0), uSubCheckWordsNew)
            sub_CheckWordsNew.SetUnderlineAll(False)
        End If


        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageTop(1, False)

        ' strLawName remembers the law that the cached panels were built for. The first close only
        ' records it. A changed law removes and disposes the controls in panels 2 and 3 so the
        ' next visit rebuilds them, while panel 4's control is kept.
        If Me.strLawName = "" Then
            Me.strLawName = LawViewMainLawData.LawName
        ElseIf Not Me.strLawName = LawViewMainLawData.LawName Then
            Me.strLawName = LawViewMainLawData.LawName
            '법령명이 다르면 판단해서 지우기
            If PanelControl2.Controls.Count > 0 Then
                Dim removed2 As Control = PanelControl2.Controls(0)
                PanelControl2.Controls.RemoveAt(0)
                removed2.Dispose()
            End If

            If PanelControl3.Controls.Count > 0 Then
                Dim removed3 As Control = PanelControl3.Controls(0)
                PanelControl3.Controls.RemoveAt(0)
                removed3.Dispose()
            End If
        End If
    End Sub

End Class
