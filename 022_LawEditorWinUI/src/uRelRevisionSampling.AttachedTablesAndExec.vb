' Runs the 타법개정 workflow behind the other-law grid, where each row is keyed by a view ID in Val5.
' The execute buttons download each chosen law, run the 타법개정 analyzer on it and set Val9 to 완료,
' which the row-style handler then paints yellow. Both execute handlers disable the parent form,
' and the work runs either inline or through ThreadHelper. ATFMDataDown loads an attached file's
' original and modified HWP text into the view data. Through colorringLehwp and replStringLehwp it
' colours change-list words red in the original and replaces them in blue in the modified text.
' RevContentCreate turns column 6 into numbered amendment text, and deleting rows keeps column 0
' numbered 1..n for it.
Imports LawEditor.FrameWork.Com.LawConst

Imports LawEditor.FrameWork.HwpControl

Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors
Imports System.IO

Imports HWPCONTROLLib
Imports System.Windows.Forms
Imports DevExpress.ZenmeRix.Controls.Utils
Imports Newtonsoft.Json
Imports LawEditor.FrameWork.Com.LawJsonData
Imports System.Collections.Generic
Imports LawEditor.FrameWork.Com.LWJson
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl.Util
Imports LawEditor.Util
Imports LawEditor
Imports LawEditor.FrameWork.HwpControl.Lewords
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure
Imports System.Web

Partial Public Class uRelRevisionSampling
    Inherits XtraUserControl

#Region "변수 선언"

    'grd_otherLawList체크박스 전체선택을 위해 추가

#End Region

    ''' <summary>
    ''' Returns the ID of the law-data entry it adds under ViewType. A clause found in ATFMLIst gets
    ''' both files downloaded and marked up. Any other clause gets only an empty entry, flagged
    ''' FileAdd for "Y" or FileDel for "N". Any other FilePresence adds nothing and returns an empty
    ''' string.
    ''' </summary>
    Private Function ATFMDataDown(ByVal ViewType As LawViewType, ByVal MainLawDataTabeob As LawViewMainLawData, ByVal ATFMName As String, ByVal ATFMLIst As String(), ByVal ArrClause As String, _
                                  ByVal URLOrg As String, ByVal URLMod As String, ByVal FilePresence As String) As String

        ' List items are trimmed before they are compared with ArrClause. Array.Find returns
        ' Nothing when no item matches, which sends control to the Else branch.
        Dim found As String = Array.Find(ATFMLIst, Function(x) x.ToString().Trim() = ArrClause)
        Dim MainLawstr As String = ""
        Dim ViewLawDataID As String = ""


        ' A single LEHwpEdit is used to load both downloads and for both marking passes, and it is
        ' disposed just before returning.
        Dim tmpLEhwp As New LEHwpEdit

        If String.IsNullOrEmpty(found) = False Then
            ' The original file is downloaded to a temporary path and read into text. The new
            ' entry is created with that text as its original data, and the temp file is deleted
            ' once the text is held.
            Dim filetmp As String = UtilHttpWeb.HttpKlawFileDownLoad(URLOrg)
            tmpLEhwp.UtilHwp.Clear()
            tmpLEhwp.UtilHwp.Open(filetmp, 1, False)
            MainLawstr = tmpLEhwp.UtilHwp.GetData()
            ViewLawDataID = MainLawDataTabeob.LawViewLawSubUtil(ViewType).LawDataAdd(ATFMName, ArrClause, True, MainLawstr, _
                            URLOrg, URLMod, LawViewDataFileStateType.FileNormal, LawViewDataFileType.FileReal, LawRevPartType.타법개정)
            tmpLEhwp.UtilHwp.Clear()
            System.IO.File.Delete(filetmp)

            ' The modified file is read the same way and stored as ModData on the entry just
            ' created, looked up again by its returned ID.
            filetmp = UtilHttpWeb.HttpKlawFileDownLoad(URLMod)
            tmpLEhwp.UtilHwp.Open(filetmp, 1, False)
            MainLawstr = tmpLEhwp.UtilHwp.GetData()
            Dim LawDataSubTmp As LawViewMainLawDataSub = MainLawDataTabeob.LawViewLawSubUtil(ViewType).GetLawData(ViewLawDataID)
            LawDataSubTmp.LawViewHwpData(LawWorkDetType.ModData).HwpData = MainLawstr
            tmpLEhwp.UtilHwp.Clear()
            System.IO.File.Delete(filetmp)

            Dim ModHTML As String = LawDataSubTmp.LawViewHwpData(LawWorkDetType.ModData).HwpData
            Dim OrgHTML As String = LawDataSubTmp.LawViewHwpData(LawWorkDetType.OrgData).HwpData

            ' Each ChangeList row gives a word pair. Both arrays start with one element and grow
            ' by one per row, so slot 0 stays empty and row k lands at index k; the marking
            ' routines start at index 1 for this reason. For example, two rows give arrays of
            ' length 3 with pairs at 1 and 2.
            Dim dtListTmp As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ChangeList)
            Dim dstString(0) As String
            Dim srcString(0) As String

            For Each DtR As DataRow In dtListTmp.Rows
                ReDim Preserve dstString(dstString.Length)
                ReDim Preserve srcString(dstString.Length - 1)

                Dim dstTmp As String = CStr(DtR(1))
                Dim srcTmp As String = CStr(DtR(2))
                Try
                    ' When column 4 is 2 or 4, both words get the main law name prefixed in 「」
                    ' brackets. If that comparison throws, the prefix is applied instead to every
                    ' row whose column 0 is not 자구변경.
                    If DtR(4) = 2 Or DtR(4) = 4 Then
                        dstTmp = "「" & workspaceDataList.LawViewMainLawDataList.LawName & "」 " & DtR(1)
                        srcTmp = "「" & workspaceDataList.LawViewMainLawDataList.LawName & "」 " & DtR(2)
                    End If

                Catch ex As Exception
                    If DtR(0) <> "자구변경" Then
                        dstTmp = "「" & workspaceDataList.LawViewMainLawDataList.LawName & "」 " & DtR(1)
                        srcTmp = "「" & workspaceDataList.LawViewMainLawDataList.LawName & "」 " & DtR(2)
                    End If
                End Try

                ' The names cross over here. srcString receives the column 1 text and dstString
                ' the column 2 text, so column 1 is the text searched for and column 2 its
                ' replacement.
                srcString(dstString.Length - 1) = dstTmp
                dstString(dstString.Length - 1) = srcTmp
            Next

            ' Order matters: the original text is coloured and read back with GetData before
            ' setData loads ModHTML into the same editor and replaces its content.
            tmpLEhwp.UtilHwp.setData(OrgHTML)
            colorringLehwp(tmpLEhwp, srcString, RGB(255, 0, 0))
            LawDataSubTmp.LawViewHwpData(LawWorkDetType.OrgData).HwpData = tmpLEhwp.UtilHwp.GetData()

            tmpLEhwp.UtilHwp.setData(ModHTML)
            replStringLehwp(tmpLEhwp, srcString, dstString)
            LawDataSubTmp.LawViewHwpData(LawWorkDetType.ModData).HwpData = tmpLEhwp.UtilHwp.GetData

        Else

            ' A clause not in the list has no file opened; only an entry carrying its URLs and an
            ' empty text is recorded.
            If FilePresence = "Y" Then
                ViewLawDataID = MainLawDataTabeob.LawViewLawSubUtil(ViewType).LawDataAdd(ATFMName, ArrClause, True, "", _
                                                        URLOrg, URLMod, LawViewDataFileStateType.FileAdd, LawViewDataFileType.FileReal, LawRevPartType.타법개정)
            ElseIf FilePresence = "N" Then
                ViewLawDataID = MainLawDataTabeob.LawViewLawSubUtil(ViewType).LawDataAdd(ATFMName, ArrClause, True, "", _
                                                        URLOrg, URLMod, LawViewDataFileStateType.FileDel, LawViewDataFileType.FileReal, LawRevPartType.타법개정)
            End If

        End If

        tmpLEhwp.Dispose()
        Return ViewLawDataID

    End Function

#Region "텍스트 바꾸기/컬러링 2013.03.20 코드 추가"

    ''' <summary>
    ''' 문자열 바꾸기
    ''' </summary>
    Private Sub replStringLehwp(ByRef tmpLEhwp As LEHwpEdit, ByVal srcWords() As String, ByVal dstWords() As String)

        ' Replaces each occurrence of srcWords(i) with dstWords(i), for i from 1, and colours
        ' every insert blue. Slot 0 is skipped, so an array of length 0 or 1 means there is
        ' nothing to do.
        If srcWords.Length <= 1 Then Return


        Dim foundListId As Integer
        Dim foundPara As Integer
        Dim foundPos As Integer

        Dim i As Integer
        Dim ncnt As Integer = 0

        For i = 1 To srcWords.Length - 1

            ' Each word starts its own search from the beginning of the document.
            tmpLEhwp.UtilHwp.MoveToBegin()
            Dim findList As New List(Of String)
            Dim starx As Integer = -1
            Dim stary As Integer = -1

            ' findText continues from the caret, so the loop walks forward one match at a time. It
            ' stops when nothing more is found, or when a match lies in an earlier paragraph than
            ' the last replacement (the search has wrapped round). It also stops when a match sits
            ' at, or one or two characters before, an end position already recorded in findList.
            Do While True
                If tmpLEhwp.UtilHwp.findText(srcWords(i)) = True Then
                    tmpLEhwp.UtilHwp.GetPos(foundListId, foundPara, foundPos)
                    If starx >= 0 And foundPara < starx Then
                        Exit Do
                    End If
                    '도돌이
                    If findList.Contains(foundPara & "_" & foundPos) Or findList.Contains(foundPara & "_" & foundPos - 1) Or findList.Contains(foundPara & "_" & foundPos - 2) Then
                        Exit Do
                    End If
                    ' Delete removes the text that findText just matched, and InsertText puts the
                    ' replacement at that spot.
                    tmpLEhwp.UtilHwp.Delete()

                    tmpLEhwp.UtilHwp.InsertText(dstWords(i))
                    ' foundPos is treated as the end of the match. With a 2-character match ending at
                    ' offset 10 and a 3-character replacement, the text is inserted at 8 and
                    ' offsets 8 to 11 of paragraph foundPara are coloured blue.
                    tmpLEhwp.UtilHwp.SetPos(foundListId, foundPara, foundPos - dstWords(i).Length)
                    tmpLEhwp.UtilHwp.setFontColor(RGB(0, 0, 255), dstWords(i))
                    ' The block running from the match start through the replacement's length is
                    ' coloured blue a second time. The caret is then placed after the inserted
                    ' text, so the next findText continues beyond it.
                    tmpLEhwp.UtilHwp.SelectBlock(foundPara, foundPos - srcWords(i).Length, foundPara, foundPos - srcWords(i).Length + dstWords(i).Length)
                    tmpLEhwp.UtilHwp.setFontColor(RGB(0, 0, 255), "")
                    tmpLEhwp.UtilHwp.SetPos(foundListId, foundPara, foundPos + dstWords(i).Length)
                    ' The match end is recorded as "para_pos", for example "3_10", and its
                    ' paragraph is kept for the wrap-round check.
                    findList.Add(foundPara & "_" & foundPos)
                    starx = foundPara
                    stary = foundPos
                Else
                    Exit Do
                End If

                ' ncnt is not reset between words, so the 1000 limit applies to the whole call.
                ' Once it is passed, each remaining word stops after its first replacement.
                ncnt = ncnt + 1
                If ncnt > 1000 Then
                    Exit Do
                End If

            Loop

        Next

    End Sub


    ''' <summary>
    ''' 문자열 색칠하기
    ''' </summary>
    Private Sub colorringLehwp(ByRef tmpLEhwp As LEHwpEdit, ByVal Words() As String, ByVal clr As Long)

        ' Colours each occurrence of Words(i), for i from 1, with clr by replacing the word with
        ' itself. As in replStringLehwp, slot 0 is empty and skipped.
        If Words.Length <= 1 Then Return

        Dim i As Integer

        For i = 1 To Words.Length - 1
            tmpLEhwp.UtilHwp.replaceAllColor(Words(i), Words(i), clr)
        Next

    End Sub

#End Region


    '그리드 셀스타일 이벤트 핸들러
    Private Sub GridView2_RowStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_otherLawList.RowStyle, gv_otherLawList.RowCellStyle


        ' Negative handles are not data rows, so they are left unstyled. The row whose Val5 equals
        ' LawIDNow is styled after the 완료 check, so sky blue wins when both hold.
        If e.RowHandle >= 0 Then
            Dim performstr As String = Me.gv_otherLawList.GetRowCellValue(e.RowHandle, "Val5")
            Dim revconstr As String = Me.gv_otherLawList.GetRowCellValue(e.RowHandle, "Val9")
            If revconstr = "완료" Then
                e.Appearance.BackColor = Color.Yellow
                e.Appearance.ForeColor = Color.Black
            End If

            If performstr = LawIDNow Then
                e.Appearance.BackColor = Color.SkyBlue
                e.Appearance.ForeColor = Color.Blue
            End If
        End If
    End Sub


    ''' <summary>
    ''' 타법개정내용 생성하기
    ''' </summary>
    Public Function RevContentCreate() As String

        ' Builds the amendment text from column 6 of the other-law table and passes it to
        ' getTabeobRevContHwp with the revision type. An empty table returns "" before the grid
        ' caption is touched.
        If workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList).Rows.Count = 0 Then
            Return ""
        End If

        Try

            Dim dsAnal As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList)

            Dim OtherLawDataString As String = ""

            Dim strHang As String = ""
            Dim strContent As String = ""


            ' For a 법률 revision, each row becomes an article numbered by its position, so the
            ' second row starts with "제2조". LF is turned into CRLF before NTrim, and the first
            ' grid column is relabelled to match.
            If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.법률 Then
                gv_otherLawList.Columns(0).Caption = "조번호"


                For i As Integer = 1 To dsAnal.Rows.Count

                    strContent = "제" & i & "조" & Replace(dsAnal.Rows(i - 1).Item(6).ToString, vbLf, vbCrLf) & vbCrLf

                    OtherLawDataString = OtherLawDataString & UtilString.NTrim(strContent) & vbCrLf
                Next

            Else

                gv_otherLawList.Columns(0).Caption = "항번호"

                ' Otherwise, a single row is written with no number. With several rows, column 0
                ' becomes the paragraph mark: values up to 50 go through convertEasyHangGiho, and
                ' larger ones are written in angle brackets, so 51 gives "<51>".
                If dsAnal.Rows.Count = 1 Then
                    strContent = Replace(dsAnal.Rows(0).Item(6).ToString, vbLf, vbCrLf) & vbCrLf
                    OtherLawDataString = OtherLawDataString & UtilString.NTrim(strContent) & vbCrLf
                Else
                    For Each dr As DataRow In dsAnal.Rows

                        If dr.Item(0) <= 50 Then
                            strHang = LawUtil.convertEasyHangGiho(dr.Item(0))
                        Else
                            strHang = String.Format("{0}{1}{2}", "<", dr.Item(0), ">")
                        End If

                        strContent = strHang & Space(1) & Replace(dr.Item(6).ToString, vbLf, vbCrLf) & vbCrLf

                        OtherLawDataString = OtherLawDataString & UtilString.NTrim(strContent) & vbCrLf

                    Next

                End If

            End If

            Dim retStr As String = LawUtil.getTabeobRevContHwp(OtherLawDataString, workspaceDataList.LawViewMainLawDataList.LawRevType)
            Return retStr

        Finally
        End Try

    End Function


    Private Sub LawBtnRevConSampling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_moveToBody.Click
        DirectCast(ParentForm, frmMain).moveTabTo(LawViewType.MainView, -1)
    End Sub

    Private Sub LawADWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawADWrite.Click
        ' Forwards an ADWrite event to the editor, with this control as sender and the editor
        ' tab's selected work detail type.
        DirectCast(ParentForm, frmMain).workspaceEditorTab.LawEditorMain.EventProcess(Me, DirectCast(ParentForm, frmMain).workspaceEditorTab.SelectlawWorkDetType, uDockBylOtherList.EventType.ADWrite)
    End Sub

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        ' Rebuilds the amendment text on every click and shows it in a separate top-most HWP
        ' window.
        Dim tmphwp As frmHwpTmp = New frmHwpTmp()
        tmphwp.LeHwpEditMain.UtilHwp.SetData(RevContentCreate(), False)
        tmphwp.TopMost = True
        tmphwp.Show()
    End Sub


    ''' <summary>
    ''' Returns True as soon as any visible grid row is checked. This decides whether an action
    ''' works on the checked rows or on the focused row.
    ''' </summary>
    Public Function hasOtherLawSelected() As Boolean
        For i As Integer = 0 To Me.gv_otherLawList.RowCount - 1
            If gridCheckMarksSelection.IsRowSelected(i) Then Return True
        Next
        Return False
    End Function


    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Deletes the checked rows, or the focused row when none is checked. Each deletion removes
        ' both the table row and the LawViewMainLawData found by that row's Val5 ID.
        Dim lawTable As DataTable = grd_otherLawList.DataSource

        If hasOtherLawSelected() Then
            ' Walks backwards so that removing a row does not shift the indices still to be
            ' visited. The grid row index is used directly as the DataTable index, so this relies
            ' on the view keeping data-source order.
            For i As Integer = gv_otherLawList.RowCount - 1 To 0 Step -1
                If gridCheckMarksSelection.IsRowSelected(i) Then
                    Dim ViewID3 As String = CStr(lawTable.Rows(i).Item("Val5"))
                    Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList).Rows.Remove(lawTable.Rows(i))
                    Dim removedLawViewMainLawData As LawViewMainLawData = Me.workspaceDataList.GetLawViewMainDataTabeobItem(ViewID3)
                    Me.workspaceDataList.LawViewMainDataListTabeob.Remove(removedLawViewMainLawData)
                End If
            Next
        Else
            Dim currentRowIndex As Integer = gv_otherLawList.GetFocusedDataSourceRowIndex
            ' A value of -1 means no row is focused, so nothing is deleted.
            If currentRowIndex < 0 Then Return
            Dim ViewID3 As String = CStr(lawTable.Rows(currentRowIndex).Item("Val5"))
            Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList).Rows.Remove(lawTable.Rows(currentRowIndex))
            Dim removedLawViewMainLawData As LawViewMainLawData = Me.workspaceDataList.GetLawViewMainDataTabeobItem(ViewID3)
            Me.workspaceDataList.LawViewMainDataListTabeob.Remove(removedLawViewMainLawData)
        End If

        ' Column 0 is renumbered 1..n after every delete, so deleting row 2 of 1,2,3 leaves 1,2.
        ' RevContentCreate uses these numbers as paragraph marks.
        Dim re As Integer = 1
        For j As Integer = 0 To lawTable.Rows.Count - 1
            lawTable.Rows(j).Item(0) = re
            re = re + 1
        Next

    End Sub

    Private Sub btnAllExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllExec.Click

        If hasOtherLawSelected() = False Then
            MessageBox.Show("선택된 법령이 없습니다.", "법령안편집기")
            Return
        End If


        Try
            ' The parent form stays disabled while LawExecAll runs. When threads are allowed, the
            ' work goes through ThreadHelper with IsThreadWait set.
            Me.ParentForm.Enabled = False

            If LawEditorProgramInfo.isPossibletoUseThread = False Then
                LawExecAll()
            Else
                Dim helper As ThreadHelper = New ThreadHelper(Me.ParentForm, AddressOf LawExecAll)
                helper.IsThreadWait = True
                helper.AnalyzerWorkStart()
            End If
            Me.ParentForm.Enabled = True
        Catch eLaw As ExceptionLaw
            ' An ExceptionLaw re-enables the form and is rethrown as a new ExceptionLaw with a
            ' general message.
            Me.ParentForm.Enabled = True
            Throw New ExceptionLaw("일괄실행 실패")
        End Try


    End Sub

    ''' <summary>
    ''' Handles the checked rows in order. For each one it looks up the view data by Val5, calls
    ''' LawDataDown, runs the 타법개정 analyzer on ModData in MainView, refreshes the editor and marks
    ''' the row 완료. A failure on one row is logged, and the loop moves on to the next.
    ''' </summary>
    Private Sub LawExecAll()

        Dim lawTable As DataTable = grd_otherLawList.DataSource

        Dim OtherLawIDTabeob As LawViewMainLawData
        Dim AnalyzeLawName As String

        Dim checkedCount As Integer = 0

        For j As Integer = 0 To lawTable.Rows.Count - 1
            If gridCheckMarksSelection.IsRowSelected(j) Then
                checkedCount = checkedCount + 1
            End If
        Next

        If checkedCount = 0 Then
            Return
        End If

        LoadingHelper.NowLoading("타법개정 일괄실행", "타법개정 일괄실행", True, True)
        ' The progress range allows 250 units per checked law, so 4 checked rows give a range of 0
        ' to 1000, stepped by 10.
        LoadingHelper.ProgressBarInitFirst(0, checkedCount * 250, 10)


        Dim compareint As Integer = 1
        OtherLawIDTabeob = Nothing
        For index As Integer = 0 To lawTable.Rows.Count - 1
            If gridCheckMarksSelection.IsRowSelected(index) Then
                Dim dr As DataRow = lawTable.Rows(index)
                Try
                    Dim arrClause As String = dr.Item("Val5")
                    OtherLawIDTabeob = workspaceDataList.GetLawViewMainDataTabeobItem(arrClause)
                    ' A row with no matching view data is skipped before compareint is increased,
                    ' so the "n/total" count shown does not advance for it.
                    If OtherLawIDTabeob Is Nothing Then Continue For
                    AnalyzeLawName = String.Format("타법개정 일괄실행 :{0}/{1} {2}", compareint, checkedCount, OtherLawIDTabeob.LawName)

                    LoadingHelper.bFirstMsgChange = True
                    LoadingHelper.ProgressBarPerformStepFirst(AnalyzeLawName)
                    LoadingHelper.bFirstMsgChange = False

                    LawDataDown(dr, True)

                    Dim analyType As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.타법개정, Me.workspaceDataList, OtherLawIDTabeob, LawViewType.MainView, LawWorkDetType.ModData)
                    analyType.AnalyzerExec()

                    '타법개정 에디터에 수동으로 다시 표시해주어야 한다. 그렇지 않으면 나중에 에디터로 이동할 경우 타법개정 에디터가 로딩되지 않은 상태이므로 조문편집을 선택했을 경우 변경요청되는 데이터가 없다.
                    DirectCast(ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)


                    ' A Val9 value of 완료 is what the row-style handler paints yellow, and
                    ' LawIsExec records the run on the view data.
                    dr.Item("Val9") = "완료"
                    OtherLawIDTabeob.LawIsExec = True


                    'excep log
                    frmMain.fileException.Save(analyType.AzData.workspaceDataList)
                Catch ex As Exception
                    ' The error is logged with the law name when one is held. compareint still
                    ' advances after a failed row.
                    UtilLog.DateLog("타법개정 일괄실행 에러" + If(OtherLawIDTabeob Is Nothing, "", OtherLawIDTabeob.LawName), ex)
                End Try
                compareint = compareint + 1

            End If

        Next

        LoadingHelper.LoadingClose()

    End Sub

    Private Sub btnExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExec.Click

        Try
            ' Runs LawExec for the focused row in the same way as btnAllExec. Here, Finally also
            ' re-enables the form on every exit path.
            Me.ParentForm.Enabled = False

            If LawEditorProgramInfo.isPossibletoUseThread = False Then
                LawExec()
            Else
                Dim helper As ThreadHelper = New ThreadHelper(Me.ParentForm, AddressOf LawExec)
                helper.IsThreadWait = True
                helper.AnalyzerWorkStart()
            End If
            Me.ParentForm.Enabled = True
        Catch eLaw As ExceptionLaw
            Me.ParentForm.Enabled = True
            Throw New ExceptionLaw("실행 실패")
        Finally
            Me.ParentForm.Enabled = True
        End Try


    End Sub

    Private Sub LawExec()

        Dim lawTable As DataTable = grd_otherLawList.DataSource
        ' Works on the focused row only. Nothing happens when the table is empty or the row's Val5
        ' is empty.
        Dim currentRowIndex As Integer = gv_otherLawList.GetFocusedDataSourceRowIndex

        Dim OtherLawIDTabeob As LawViewMainLawData

        If lawTable.Rows.Count = 0 Then Exit Sub

        Dim ArrClause As String = lawTable.Rows.Item(currentRowIndex).Item("Val5")
        If ArrClause = "" Then Exit Sub

        LoadingHelper.NowLoading("실행", "실행", True, True)
        Try
        LoadingHelper.ProgressBarInitFirst(0, 50 * 3, 1)

        Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        ' The work runs only if the stored point mMouseHitPoint lies over a grid row. Otherwise
        ' the progress bar just moves to 150 and the loading window closes.
        info = gv_otherLawList.CalcHitInfo(mMouseHitPoint)

        If info.InRow Then
            Dim ViewID3 As String = ArrClause

            OtherLawIDTabeob = workspaceDataList.GetLawViewMainDataTabeobItem(ViewID3)

            LoadingHelper.bFirstMsgChange = True
            LoadingHelper.ProgressBarPerformStepFirst("법령 다운로드 및 데이터 분석")
            LoadingHelper.bFirstMsgChange = False

            ' The progress bar runs from 0 to 150: it reaches 50 after the download, 100 after the
            ' analyzer and 150 at the end.
            LawDataDown(lawTable.Rows(currentRowIndex), True)

            LoadingHelper.ProgressBarPerformStep(50, "")


            LoadingHelper.bFirstMsgChange = True
            LoadingHelper.ProgressBarPerformStepFirst("법령 개정문 생성")
            LoadingHelper.bFirstMsgChange = False

            Dim analyType As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.타법개정, Me.workspaceDataList, OtherLawIDTabeob, LawViewType.MainView, LawWorkDetType.ModData)
            analyType.AnalyzerExec()

            LoadingHelper.ProgressBarPerformStep(100, "")


            '타법개정 에디터에 수동으로 다시 표시해주어야 한다. 그렇지 않으면 나중에 에디터로 이동할 경우 타법개정 에디터가 로딩되지 않은 상태이므로 조문편집을 선택했을 경우 변경요청되는 데이터가 없다.
            DirectCast(ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)

            gv_otherLawList.RefreshData()
            OtherLawIDTabeob.LawIsExec = True

            lawTable.Rows.Item(currentRowIndex).Item("Val9") = "완료"

        End If

        LoadingHelper.ProgressBarPerformStep(150, "")
        Finally
            ' Closing in Finally means the loading window goes away even when a download or
            ' analysis step throws.
            LoadingHelper.LoadingClose()
        End Try

    End Sub

End Class
