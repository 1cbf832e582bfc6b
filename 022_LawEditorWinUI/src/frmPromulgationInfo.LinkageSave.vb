' Saves and rebuilds the per-effective-date rows of the promulgation form, and lets the user add
' manual article linkages from a block selected in the editor. savePGTelList and savePGLink share
' one merge pattern: rows whose date column differs from SelectEFDate are kept, the table is
' cleared, and the current date's rows are then appended from the grid or from LinkageTable.
' BtnLinkageAdd_Click finds the law part under the selection and stores the selected text in
' selectGumun. LinkageAdd appends "MANUAL" rows to LinkageTable and rebuilds LinkageManualTable.
' makeLinkageAutoTable copies edits from that table back before savePGLink runs, and
' makeLinkageList fills the linkage grid for the selected date.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

Partial Public Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

#Region "공포일자 정보 - 등록, 출력 정보"

    ''' <summary>
    ''' Keeps LawPGTelList rows of other effective dates and re-adds them through
    ''' AddRowLawPGTelList. Unless skipCurrent is True, it then appends every row of the
    ''' promulgation grid as the current date's rows.
    ''' </summary>
    Private Sub savePGTelList(Optional ByVal skipCurrent As Boolean = False)

        If LawPGTelList.Rows.Count > 0 Then

            ' With no selected date there is nothing to keep apart, so the whole table is cleared.
            If Not String.IsNullOrEmpty(Me.SelectEFDate) Then

                ' Rows are selected from a copy because the Clear below empties LawPGTelList, and
                ' rows taken from it would be detached before they are re-added.
                Dim tmppcollist As DataTable = LawPGTelList.Copy()

                Dim pcollist As DataRow()
                ' When the first column is not a string, the kept rows are sorted by date (Val6)
                ' and then by Val1. A string-typed table keeps its stored order.
                If LawPGTelList.Columns(0).DataType Is STRING_TYPE Then
                    pcollist = tmppcollist.Select(IIf(Me.SelectEFDate = "", "", "Val6 <> '" & Me.SelectEFDate & "'"))
                Else
                    pcollist = tmppcollist.Select(IIf(Me.SelectEFDate = "", "", "Val6 <> '" & Me.SelectEFDate & "'"), "Val6 Asc, Val1 ASC")
                End If

                Me.LawPGTelList.Clear()
                For Each item In pcollist
                    ' Only columns 0, 1, 2, 3 and 5 are passed; column 4 is dropped. CInt throws
                    ' if column 0 holds DBNull or non-numeric text.
                    LawViewData.LawViewLawDataList.AddRowLawPGTelList(CInt(item(0)), item(1), item(2), item(3), item(5))
                Next
            Else
                Me.LawPGTelList.Clear()
            End If

            ' skipCurrent lets a caller keep only the other dates' rows without writing the grid
            ' contents back.
            If Not skipCurrent Then
                If GridPromulgation.DataSource.Rows.count > 0 Then
                    For Each titem As DataRow In GridPromulgation.DataSource.Rows
                        LawViewData.LawViewLawDataList.AddRowLawPGTelList(CInt(titem(0)), titem(1), titem(2), titem(3), titem(5))
                    Next
                End If
            End If

        Else
            ' The table is empty, so there is nothing to keep and only the grid rows are added.
            If Not skipCurrent Then
                If GridPromulgation.DataSource.Rows.count > 0 Then
                    For Each titem As DataRow In GridPromulgation.DataSource.Rows
                        LawViewData.LawViewLawDataList.AddRowLawPGTelList(CInt(titem(0)), titem(1), titem(2), titem(3), titem(5))
                    Next
                End If
            End If
        End If


    End Sub

#Region "법령연혁정보 - 연계조문정보"

    ''' <summary>
    ''' Rebuilds LinkageManualTable from the LinkageTable rows whose Val8 holds the "MANUAL" marker
    ''' that LinkageAdd writes.
    ''' </summary>
    Private Sub makeLinkageManualTable()
        Dim collist As DataRow() = LinkageTable.Select("Val8 = 'MANUAL'")
        LinkageManualTable.Clear()
        For Each row As DataRow In collist
            ' ImportRow adds a copy to the target table, so edits made in LinkageManualTable reach
            ' LinkageTable only through makeLinkageAutoTable.
            LinkageManualTable.ImportRow(row)
        Next
    End Sub

    ''' <summary>
    ''' For each manual row, finds the LinkageTable rows of the selected date whose Val1 equals the
    ''' manual row's first column. It then overwrites columns 3, 4, 9 and 10 of the first such row
    ''' with the manual row's values.
    ''' </summary>
    Private Sub makeLinkageAutoTable()

        For Each row As DataRow In LinkageManualTable.Rows
            Dim rows As DataRow() = LinkageTable.Select("Val9 = '" & SelectEFDate & "' and Val1 = '" & row(0) & "'", "Val1 ASC")
            If rows.Length > 0 Then
                ' Only the first match sorted by Val1 is updated; further matches and manual rows
                ' with no match are left unchanged.
                rows(0)(3) = row(3)
                rows(0)(4) = row(4)
                rows(0)(9) = row(9)
                rows(0)(10) = row(10)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Refills the linkage grid's table with the LawPGLink rows of the selected date, copying
    ''' columns 0 to 10.
    ''' </summary>
    Private Sub makeLinkageList()

        Dim rowsData As DataRow() = Nothing
        With Me.GridLinkage.DataSource
            .Rows.Clear()

            If LawPGLink.Columns(0).DataType Is STRING_TYPE Then
                ' With an empty SelectEFDate the filter is an empty string, and DataTable.Select
                ' then returns every row.
                rowsData = LawPGLink.Select(IIf(Me.SelectEFDate = "", "", "Val9 = '" & Me.SelectEFDate & "'"))
            Else
                rowsData = LawPGLink.Select(IIf(Me.SelectEFDate = "", "", "Val9 = '" & Me.SelectEFDate & "'"), "Val1 ASC")
            End If

            For Each item In rowsData
                Dim row As DataRow = .NewRow()
                row(0) = item(0)
                row(1) = item(1)
                row(2) = item(2)
                row(3) = item(3)
                ' Column 4 is blanked when column 1 ends with "정한" or "정하는". For example, "대통령령으로
                ' 정하는" gets an empty column 4, while other names keep item(4).
                row(4) = IIf(row(1).ToString.EndsWith("정한") Or row(1).ToString.EndsWith("정하는"), "", item(4))
                row(5) = item(5)
                row(6) = item(6)
                row(7) = item(7)
                row(8) = item(8)
                row(9) = item(9)
                row(10) = item(10)
                .Rows.Add(row)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Validates the editor selection and then matches the paragraph around the caret against the
    ''' parsed law parts. On success it stores the selected text in selectGumun.
    ''' </summary>
    Private Sub BtnLinkageAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLinkageAdd.Click
        ' The selection and document body are read before SetEditorDataAllSave and before the
        ' checks below, so they reflect the editor as it was when the button was clicked.
        Dim tmpStr As String = UtilString.NTrim(LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetText(True), False)
        Dim hwpbody As String = LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetData(False)
        LawEditorMainTab.SetEditorDataAllSave()

        If LawEditorMainTab.SelectlawWorkDetType <> LawWorkDetType.GONGPO_BON Then
            MessageBox.Show("공포본문을 선택하세요.", "법령안편집기")
            Return
        End If

        If String.IsNullOrEmpty(tmpStr) Then
            MessageBox.Show("연결할 정보에 블럭설정을 하세요.", "법령안편집기")
            Return
        End If

        ' A selection containing any line break spans more than one sentence and is rejected.
        If tmpStr.Contains(vbCr) Or tmpStr.Contains(vbLf) Or tmpStr.Contains(vbCrLf) Then
            MessageBox.Show("한 개의 문장 범위내에서 블럭을 설정하세요.", "법령안편집기")
            Return
        End If

        '여기에 하위에 선택개체가 testcontrol에서 체크

        Dim tstcntl As New FrameWork.HwpControl.LEHwpEdit
        Dim llineidx As String

        ' A separate edit control is loaded with the same body, so selecting the paragraph does
        ' not move the user's selection in the visible editor.
        Try
            tstcntl.UtilHwp.SetData(hwpbody, False)
            ' 문장범위끝고르기
            If Not tmpStr Is Nothing Then
                Dim nposOrgText As Long
                Dim nposOffset As Long
                Dim npos As Long

                ' The caret position of the visible editor is copied so that SelectPara selects
                ' the paragraph containing the user's block.
                LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetPos(npos, nposOffset, nposOrgText)
                tstcntl.UtilHwp.SetPos(npos, nposOffset, nposOrgText)

                tstcntl.UtilHwp.SelectPara()

                ' 라인정보
                Dim str As String = UtilString.NTrim(tstcntl.UtilHwp.GetText(True), False)
                Dim strfull As String = ""
                Dim docu As New RevCoreData(LawEditorMainTab.workspaceDataList)
                ' The body is restyled and parsed as LAW_BON in the final view, so its part list
                ' can be compared with the paragraph text.
                Dim strdata As String = Biz.Structure.StyleLawBodyImpl.LawBonSimpleStyle(hwpbody, Me.LawViewData.LawViewUserIntent,
                                                                    LawWorkDetType.LAW_BON)
                docu.getDocumentParser(LawWorkDetType.LAW_BON, LawViewType.RevFinalView, True).toObject(strdata, True, False)

                Dim lawpati As LawPart

                For Each lawpati In docu.m_body_ctxt_data.OriginalPart.PartLawList
                    Dim srclaw As String = Trim(Replace(DirectCast(lawpati, Biz.Structure.LawPartDtl).m_ctxt_cont, vbCrLf, ""))
                    Dim dstlaw As String = Trim(str)
                    ' StartsWith reads dstlaw from str each pass, so the stripping below restarts
                    ' from the full paragraph text on every iteration.
                    Dim startst As Boolean = dstlaw.StartsWith("제")

                    ' 2015.08.21 -  "제2조(정의) ①" 에서 ①문항만 체크하던 오류해결.
                    If startst Then
                        ' For "제2조(정의) ① 내용", everything up to the first ")" is removed, leaving
                        ' "① 내용". Without a ")", IndexOf returns -1 and Substring(0) keeps the
                        ' whole text.
                        dstlaw = LTrim(dstlaw.Substring(dstlaw.IndexOf(")") + 1))
                    End If

                    ' The first part whose text, with CRLF removed and trimmed, equals the
                    ' paragraph gives the full part index. If none matches, strfull stays "".
                    If srclaw = dstlaw Then
                        strfull = LawUtil.GetFullLawPartIdx(lawpati)
                        Exit For
                    End If

                Next
                ' 함수값
                selectGumun = tmpStr
                ' selectGumun gets the selection even when no law part matched.
                llineidx = strfull
            End If

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception

            ' Thread interrupt and abort exceptions are swallowed above; every other exception is
            ' rethrown after Finally disposes the hidden control.
            Throw ex

        Finally
            tstcntl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Adds one LinkageTable row per combo box item. Each row gets the same article name, content
    ''' and remark, the "MANUAL" marker and the selected date, and the manual table is rebuilt
    ''' afterwards.
    ''' </summary>
    Public Sub LinkageAdd(ByVal TextLinkage1 As String, ByVal TextLinkage2 As DevExpress.XtraEditors.Controls.ComboBoxItemCollection, ByVal TextLinkage3 As String, ByVal TextLinkage4 As String)

        Dim dt As DataTable = LinkageTable
        For Each item As FrameWork.Com.ComboBoxData In TextLinkage2
            ' Numbers continue from the current row count. With 3 rows and two items, the new rows
            ' get 4 and 5.
            Dim row As DataRow = dt.NewRow()
            '번호
            row(0) = dt.Rows.Count + 1
            '조문명
            row(1) = TextLinkage1
            '항목
            row(2) = item.Text
            '주요내용
            row(3) = TextLinkage3
            '비고
            row(4) = TextLinkage4
            ' Columns 5 and 6 hold the grid's button captions; savePGLink does not save them.
            row(5) = "내용보기"
            row(6) = "삭제"
            row(7) = "MANUAL"

            '========================================================================================
            '2015 11 chmod
            '공포일자 탭을 구현시 conditions 인자에 공포일자 값을 추가하여 준다.
            row(8) = Me.SelectEFDate
            ' Fills columns 9 and 10 from the main content text and LawPGLink.
            PGUtil.getLawLinkType(TextLinkage3, row(9), row(10), LawPGLink, "")
            '========================================================================================
            dt.Rows.Add(row)
        Next

        ' Runs even for an empty item collection, so LinkageManualTable always matches
        ' LinkageTable afterwards.
        Me.makeLinkageManualTable()

    End Sub

    ''' <summary>
    ''' Uses the same merge as savePGTelList for LawPGLink, keyed on Val9. It keeps the other dates'
    ''' rows, then appends LinkageTable unless skipCurrent is True.
    ''' </summary>
    Private Sub savePGLink(Optional ByVal skipCurrent As Boolean = False)

        ' Manual edits are copied into the matching rows before anything is saved, so the copy
        ' below includes them.
        If Me.ChkExcept.Checked Then
            Me.makeLinkageAutoTable()
        End If

        If Me.LawPGLink.Rows.Count > 0 Then

            If Not String.IsNullOrEmpty(Me.SelectEFDate) Then

                Dim tmppcollist As DataTable = LawPGLink.Copy()

                Dim pcollist As DataRow()
                If Me.LawPGLink.Columns(0).DataType Is STRING_TYPE Then
                    pcollist = tmppcollist.Select(IIf(Me.SelectEFDate = "", "", "Val9 <> '" & Me.SelectEFDate & "'"))
                Else
                    ' When the first column is not a string, the kept rows are sorted by date
                    ' (Val9) and then by Val1.
                    pcollist = tmppcollist.Select(IIf(Me.SelectEFDate = "", "", "Val9 <> '" & Me.SelectEFDate & "'"), "Val9 Asc, Val1 ASC")
                End If

                Me.LawPGLink.Clear()
                For Each item In pcollist
                    ' parseInt and nvl convert each kept column before it is re-added. Columns 5
                    ' and 6 are skipped, and the column at index 7 is passed as the link type.
                    Dim nGOLink_SEQ As Integer = UtilString.parseInt(item(0))
                    'LawIDX
                    Dim sGOLawIDX As String = UtilString.nvl(item(1))
                    'LawName
                    Dim sGOLawName As String = UtilString.nvl(item(2))
                    'JoCode
                    Dim sGOJoNum As String = UtilString.nvl(item(3))
                    'HangCode
                    Dim sGOHangNum As String = UtilString.nvl(item(4))
                    'JoLink_Type
                    '==========================================================================================
                    '2015 11 chmod
                    '주관구분 추가
                    Dim nGOLink_GUBUN As String = UtilString.nvl(item(7))
                    'EFDate
                    Dim sGOLink_EFDATE As String = UtilString.nvl(item(8))
                    '주요내용
                    Dim sGOJucycontent = UtilString.nvl(item(9))
                    '연계조문
                    Dim sGOYounkyechojun = UtilString.nvl(item(10))
                    LawViewData.LawViewLawDataList.AddRowLawPGLink(nGOLink_SEQ, sGOLawIDX, sGOLawName, sGOJoNum, sGOHangNum, nGOLink_GUBUN, sGOLink_EFDATE, sGOJucycontent, sGOYounkyechojun)
                Next
            Else
                Me.LawPGLink.Clear()
            End If


            ' LinkageTable rows of the current date are written with the same column mapping as
            ' the kept rows.
            If Not skipCurrent Then
                If Me.LinkageTable.Rows.Count > 0 Then

                    For Each item As DataRow In Me.LinkageTable.Rows

                        '-- 그외 항목
                        '연번
                        Dim nPGLAWLLINK_SEQ As Integer = UtilString.parseInt(item(0))
                        'LawIDX
                        Dim sPGLAWIDX As String = UtilString.nvl(item(1))
                        'LawName
                        Dim sPGLAWNAME As String = UtilString.nvl(item(2))
                        'JoCode
                        Dim sPGJOCODE As String = UtilString.nvl(item(3))
                        'HangCode
                        Dim sPGHANGCODE As String = UtilString.nvl(item(4))
                        'JoLink_Type
                        '==========================================================================================
                        '2015 11 chmod
                        '주관구분 추가
                        Dim nPGLAWGUBUN As String = UtilString.nvl(item(7))
                        'EFDate
                        Dim sPGLAWEFDATE As String = UtilString.nvl(item(8))
                        '주요내용
                        Dim sPGLAWJUCYONYOUNG = UtilString.nvl(item(9))
                        '연계조문
                        Dim sPGLAWLINKCONTEN = UtilString.nvl(item(10))
                        '==========================================================================================
                        ' 연결정보가 있을 경우 ---------------------------------------------------------
                        LawViewData.LawViewLawDataList.AddRowLawPGLink(nPGLAWLLINK_SEQ, sPGLAWIDX, sPGLAWNAME, sPGJOCODE, sPGHANGCODE _
                                                                       , nPGLAWGUBUN, sPGLAWEFDATE, sPGLAWJUCYONYOUNG, sPGLAWLINKCONTEN)
                    Next
                End If
            End If

        Else

            ' With an empty LawPGLink, only the current LinkageTable rows are added.
            If Not skipCurrent Then
                If Me.LinkageTable.Rows.Count > 0 Then

                    For Each item As DataRow In Me.LinkageTable.Rows

                        '-- 그외 항목
                        '연번
                        Dim nPGLAWLLINK_SEQ As Integer = UtilString.parseInt(item(0))
                        'LawIDX
                        Dim sPGLAWIDX As String = UtilString.nvl(item(1))
                        'LawName
                        Dim sPGLAWNAME As String = UtilString.nvl(item(2))
                        'JoCode
                        Dim sPGJOCODE As String = UtilString.nvl(item(3))
                        'HangCode
                        Dim sPGHANGCODE As String = UtilString.nvl(item(4))
                        'JoLink_Type
                        '==========================================================================================
                        '2015 11 chmod
                        '주관구분 추가
                        Dim nPGLAWGUBUN As String = UtilString.nvl(item(7))
                        'EFDate
                        Dim sPGLAWEFDATE As String = UtilString.nvl(item(8))
                        '주요내용
                        Dim sPGLAWJUCYONYOUNG = UtilString.nvl(item(9))
                        '연계조문
                        Dim sPGLAWLINKCONTEN = UtilString.nvl(item(10))
                        '==========================================================================================
                        ' 연결정보가 있을 경우 ---------------------------------------------------------
                        LawViewData.LawViewLawDataList.AddRowLawPGLink(nPGLAWLLINK_SEQ, sPGLAWIDX, sPGLAWNAME, sPGJOCODE, sPGHANGCODE _
                                                                       , nPGLAWGUBUN, sPGLAWEFDATE, sPGLAWJUCYONYOUNG, sPGLAWLINKCONTEN)
                    Next
                End If
            End If
        End If

    End Sub

#End Region

#End Region

End Class
