' Shows a law workspace's error rows in a grid and lets the user switch the error kind, jump to a
' row, copy rows and export them. SetDataList reads the workspace's error table, filters it on
' Val1 by error kind and binds the filtered DataView to listError. The three kind buttons carry
' their ErrorType in Tag and share one handler that calls SetDataList again. The export and copy
' actions read back whatever SetDataList last bound, and F_ErrorType remembers which kind that
' was, so SetDataList must run before either of them does anything.
Imports System.IO
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraGrid.Views.Grid

Public Class uLawErrorList

    ''' <summary>
    ''' Raised on a grid double-click with the focused row's Val6 value and its Val7 value cast to
    ''' LawWorkDetType, so the host can move to that spot.
    ''' </summary>
    Public Event ErrorRow_DoubleClick(Para As Integer, LawWorkDetType As FrameWork.Com.LawWorkDetType)
    Private _workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Error kind of the last SetDataList call; the export uses it to choose columns and sheet
    ''' name.
    ''' </summary>
    Private F_ErrorType As FrameWork.Com.ErrorType

    Public Property workspaceDataList As LawViewMainList
        Get
            Return _workspaceDataList
        End Get
        Set(value As LawViewMainList)
            _workspaceDataList = value

            ' A null value leaves PanelControl1 as it was; Main shows it and Sub hides it.
            If value IsNot Nothing Then
                Select Case value.LawMainDataType
                    Case FrameWork.Com.LawMainDataWorkType.Main
                        PanelControl1.Visible = True
                    Case FrameWork.Com.LawMainDataWorkType.Sub
                        PanelControl1.Visible = False
                End Select
            End If
        End Set
    End Property

    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        '폼 공통 Setting
        LawFormInit(Me.Controls)
        ' Storing each button's ErrorType in Tag lets btn_Click serve all three buttons without
        ' knowing which one was pressed.
        btnOrder.Tag = FrameWork.Com.ErrorType.OrderError
        btnTitle.Tag = FrameWork.Com.ErrorType.TitleError
        btnRef.Tag = FrameWork.Com.ErrorType.ReferenceError
    End Sub

    Private Sub SetBtnTxt(ErrDt As DataTable)
        Dim ErrCnt As Integer
        ' Uses the same condition as the OrderError filter in SetDataList, so the label count
        ' matches the rows that view lists; e.g. three such rows give the text 번호검사 (3). Only
        ' btnOrder gets a count.
        ErrCnt = ErrDt.Select("Val1 = '" & FrameWork.Com.ErrorType.OrderError.ToString & "' OR Val1 = '오류' OR Val1 is null").Length
        btnOrder.Text = String.Format("번호검사 ({0})", ErrCnt)
    End Sub

    Public Function SetDataList(ErrorType As FrameWork.Com.ErrorType, Optional bBtnUpdate As Boolean = True) As Boolean
        ' Dereferences workspaceDataList without a check, so the property must be set before this
        ' is called.
        Dim dtTmp = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawEditor.FrameWork.Com.LawViewDataListType.ErrorView)
        SetBtnTxt(dtTmp)
        ' Set before the empty check, so the export still sees the requested kind even when
        ' nothing is bound.
        F_ErrorType = ErrorType

        If dtTmp.Rows.Count = 0 Then
            ' On an empty table the grid is not rebound and keeps its previous DataSource.
            Return False
        End If

        ' Val1 is compared with the enum member's name from ToString, so the stored text must
        ' match that name exactly.
        Dim filter = "Val1 = '" & ErrorType.ToString & "'"

        '번호오류인 경우만 등록 안된건수 표시
        If ErrorType = FrameWork.Com.ErrorType.OrderError Then filter = filter & " OR Val1 = '오류' OR Val1 is null"

        Dim Msg = ""
        Dim dvTmp = New DataView(dtTmp)
        dvTmp.RowFilter = filter

        ' BeginUpdate and EndUpdate wrap the column, color and DataSource changes so the grid
        ' redraws once.
        listError.BeginUpdate()
        Select Case ErrorType
            Case FrameWork.Com.ErrorType.OrderError
                ' Only the OrderError case hides these two columns and highlights its button; the
                ' other kinds change nothing here.
                GridColumn4.Visible = False
                GridColumn8.Visible = False

                btnOrder.Appearance.BackColor = Color.LightBlue
                btnRef.Appearance.BackColor = Color.Transparent
                btnTitle.Appearance.BackColor = Color.Transparent

            Case FrameWork.Com.ErrorType.ReferenceError
            Case FrameWork.Com.ErrorType.TitleError
        End Select

        ' Button clicks pass False, so this message only appears when a caller asks for it, for a
        ' non-order kind with at least one matching row.
        If bBtnUpdate = True AndAlso ErrorType <> FrameWork.Com.ErrorType.OrderError AndAlso dvTmp.Count > 0 Then
            FrameWork.Com.MessageHelper.openMessageBox(Msg)
        End If

        listError.DataSource = dvTmp

        listError.EndUpdate()
        Return True
    End Function

    Private Sub GridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.DoubleClick
        ' Val6 and Val7 are read from the focused row as integers; Val7 must hold a LawWorkDetType
        ' value.
        Dim rowValue As Integer = CInt(GridView1.GetFocusedRowCellValue("Val6"))
        Dim LawWorkDetType = CType(CInt(GridView1.GetFocusedRowCellValue("Val7")), FrameWork.Com.LawWorkDetType)
        RaiseEvent ErrorRow_DoubleClick(rowValue, LawWorkDetType)
    End Sub


    Private Sub btn_Click(sender As Object, e As System.EventArgs) Handles btnOrder.Click, btnTitle.Click, btnRef.Click
        Dim btn = CType(sender, DevExpress.XtraEditors.SimpleButton)
        ' False suppresses the message box when switching kinds by button.
        SetDataList(CType(btn.Tag, FrameWork.Com.ErrorType), False)
    End Sub

    Private Sub ErrorSaveExcelBtn_Click(sender As System.Object, e As System.EventArgs) Handles ErrorSaveExcelBtn.Click
        Dim Dv As DataView
        ' Nothing when SetDataList has never bound data, which the next line handles.
        Dv = listError.DataSource
        If Dv Is Nothing Then Exit Sub
        Dim dt As DataTable
        ' ToTable copies only the rows that pass the current RowFilter, so the export holds
        ' exactly the listed rows.
        dt = Dv.ToTable()

        saveErrorXlsx(dt, workspaceDataList.LawViewMainLawDataList.LawName, F_ErrorType)
    End Sub

    Private Sub saveErrorXlsx(dataTable As DataTable, LAW_NAME As String, ErrorType As FrameWork.Com.ErrorType)
        '진행상황 알림
        LoadingHelper.NowLoading("에러목록 저장", "저장을 준비중입니다.")
        ' Progress range 0 to 3: one step when writing starts, one when it ends, then the Finally
        ' block adds 100 to finish it.
        LoadingHelper.ProgressBarInitSecond(0, 3)

        '엑셀파일 정보
        Dim file As StreamWriter
        Dim sheetName As String = ""
        Dim SaveFileName As String

        Dim CUtil As New LawPGUtilComWork

        Dim notSave() As Integer
        Dim totWidth As Integer
        Dim colWidths() As Integer
        Dim colWidth As Integer

        Try
            '엑셀화면 사이즈 결정
            Select Case ErrorType
                Case FrameWork.Com.ErrorType.OrderError
                    '번호오류
                    sheetName = "조문순서 에러목록"
                    ' Despite its name, notSave lists the columns that are written. Each entry i
                    ' takes its width from colWidths(i - 1) and its data from column i of the
                    ' table.
                    notSave = {1, 2, 4}


                Case FrameWork.Com.ErrorType.TitleError
                    '제목오류
                    notSave = {1, 2, 3, 4}
                Case FrameWork.Com.ErrorType.ReferenceError
                        '참조오류
                    notSave = {1, 2, 3, 4}
            End Select

            colWidths = {50, 150, 200, 800}

            ' Table width is the sum of the chosen columns' widths; OrderError {1, 2, 4} gives 50
            ' + 150 + 800 = 1000, and the other kinds {1, 2, 3, 4} give 1200.
            totWidth = 0
            For Each i In notSave
                totWidth = totWidth + colWidths(i - 1)
            Next

            '저장파일 설정 및 다이어로그 선언
            SaveFileName = LAW_NAME & " (" & sheetName & ").xls"

            If UtilUI.SaveFile("오류목록 저장", UtilUI.FilterType.XLSX, SaveFileName, Nothing) <> DialogResult.OK Then
                ' Exit Sub inside Try still runs Finally, so the loading window closes on cancel,
                ' and file is still Nothing there.
                Exit Sub
            End If

            '파일 생성
            file = My.Computer.FileSystem.OpenTextFileWriter(SaveFileName, False)
            LoadingHelper.ProgressBarPerformStep("저장을 시작합니다.")

            'MIME-Version
            file.WriteLine("MIME-Version: 1.0")
            file.WriteLine("X-Document-Type: Workbook")
            file.WriteLine("Content-Type: multipart/related; boundary=""----=_NextPart_01D265DE.8F1B6CD0""")
            file.WriteLine("")


            'First MIME part--Content-Location: file:///C:/B43F52D5/CustomExcel.htm
            file.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
            file.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.htm")
            file.WriteLine("Content-Transfer-Encoding: quoted-printable")
            file.WriteLine("Content-Type: text/html; charset=""us-ascii""")
            file.WriteLine("")

            'HTML 태그
            file.WriteLine("<html xmlns:v=3D'urn:schemas-microsoft-com:vml'" _
            & " xmlns:o=3D'urn:schemas-microsoft-com:office:office'" _
            & " xmlns:x=3D'urn:schemas-microsoft-com:office:excel'" _
            & " xmlns=3D'http://www.w3.org/TR/REC-html40'>")

            'head 태그
            file.WriteLine("<head>")

            'XML 데이터
            file.WriteLine("<xml>")
            file.WriteLine("    <x:ExcelWorkbook>")
            file.WriteLine("        <x:ExcelWorksheets>")
            file.WriteLine("            <x:ExcelWorksheet>")
            file.WriteLine("                <x:Name>&#50672;&#44228;&#51221;&#48372;</x:Name>")
            ' This HRef must match the Content-Location of the second part, or the sheet is not
            ' found.
            file.WriteLine("                <x:WorksheetSource HRef=3D'CustomExcel.files/LinkageExcel.htm'/>")
            file.WriteLine("            </x:ExcelWorksheet>")
            file.WriteLine("        </x:ExcelWorksheets>")
            file.WriteLine("        <x:WindowHeight>10215</x:WindowHeight>")
            file.WriteLine("        <x:WindowWidth>19335</x:WindowWidth>")
            file.WriteLine("        <x:WindowTopX>480</x:WindowTopX>")
            file.WriteLine("        <x:WindowTopY>120</x:WindowTopY>")
            file.WriteLine("        <x:ProtectStructure>False</x:ProtectStructure>")
            file.WriteLine("        <x:ProtectWindows>False</x:ProtectWindows>")
            file.WriteLine("    </x:ExcelWorkbook>")
            file.WriteLine("</xml>")

            'head 태그 닫음
            file.WriteLine("</head>")

            'HTML 태그 닫음
            file.WriteLine("</html>")
            file.WriteLine("")


            'Second Mime part--Content-Location: file:///C:/B43F52D5/CustomExcel.files/LinkageExcel.htm
            file.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
            file.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.files/LinkageExcel.htm")
            file.WriteLine("Content-Transfer-Encoding: quoted-printable")
            file.WriteLine("Content-Type: text/html; charset=""us-ascii""")
            file.WriteLine("")

            'HTML 태그
            file.WriteLine("<html xmlns:v=3D'urn:schemas-microsoft-com:vml'" _
            & " xmlns:o=3D'urn:schemas-microsoft-com:office:office'" _
            & " xmlns:x=3D'urn:schemas-microsoft-com:office:excel'" _
            & " xmlns=3D'http://www.w3.org/TR/REC-html40'>")

            'HEAD 태그
            file.WriteLine("<head>")
            file.WriteLine("<meta http-equiv=3D'Content-Type' content=3D'text/html; charset=3Dus-ascii'>")
            file.WriteLine("<meta name=3D'ProgId' content=3D'Excel.Sheet'>")
            file.WriteLine("<meta name=3D'Generator' content=3D'Microsoft Excel 12'>")
            file.WriteLine("<link id=3D'Main-File' rel=3D'Main-File'" _
            & " href=3D'../CustomExcel.htm'>")
            file.WriteLine("<link rel=3D'File-List' href=3D'filelist.xml'>")

            '스타일
            file.WriteLine("<style>")
            file.WriteLine(".style0" & vbTab & "{mso-number-format:General;" _
             & " text-align:general;" _
             & " vertical-align:middle;" _
             & " white-space:nowrap;" _
             & " mso-rotate:0;" _
             & " mso-background-source:auto;" _
             & " mso-pattern:auto;" _
             & " color:black;" _
             & " font-size:11.0pt;" _
             & " font-weight:400;" _
             & " font-style:normal;" _
             & " text-decoration:none;" _
             & " font-family:'Malgun Gothic', monospace;" _
             & " mso-font-charset:129;" _
             & " border:none;" _
             & " mso-protection:locked visible;" _
             & " mso-style-name:\D45C\C900;" _
             & " mso-style-id:0;}")

            file.WriteLine(".style16" & vbTab & "{color:blue;" _
            & " font-size:11.0pt;" _
            & " font-weight:400;" _
            & " font-style:normal;" _
            & " text-decoration:underline;" _
            & " text-underline-style:single;" _
            & " font-family:'Malgun Gothic', monospace;" _
            & " mso-font-charset:129;" _
            & " mso-style-name:\D558\C774\D37C\B9C1\D06C;" _
            & " mso-style-id:8;}")

            file.WriteLine("a:link" & vbTab & "{color:blue;" _
            & " font-size:11.0pt;" _
            & " font-weight:400;" _
            & " font-style:normal;" _
            & " text-decoration:underline;" _
            & " text-underline-style:single;" _
            & " font-family:'Malgun Gothic', monospace;" _
            & " mso-font-charset:129;}")

            file.WriteLine("a:visited" & vbTab & "{color:purple;" _
            & " font-size:11.0pt;" _
            & " font-weight:400;" _
            & " font-style:normal;" _
            & " text-decoration:underline;" _
            & " text-underline-style:single;" _
            & " font-family:'Malgun Gothic', monospace;" _
            & " mso-font-charset:129;}")

            file.WriteLine("ruby" & vbTab & "{ruby-align:left;}")
            file.WriteLine("br" & vbTab & "{mso-data-placement:same-cell;}")
            file.WriteLine("tr" & vbTab & "{mso-height-source:auto; mso-ruby-visibility:none;}")
            file.WriteLine("col" & vbTab & "{mso-width-source:auto; mso-ruby-visibility:none;}")
            file.WriteLine("td" & vbTab & "{mso-style-parent:style0;" _
            & " padding-top:1px;" _
            & " padding-right:1px;" _
            & " padding-left:1px;" _
            & " mso-ignore:padding;" _
            & " color:black;" _
            & " font-size:11.0pt;" _
            & " font-weight:400;" _
            & " font-style:normal;" _
            & " text-decoration:none;" _
            & " font-family:'Malgun Gothic', monospace;" _
            & " mso-font-charset:129;" _
            & " mso-number-format:General;" _
            & " text-align:general;" _
            & " vertical-align:middle;" _
            & " border:none;" _
            & " mso-background-source:auto;" _
            & " mso-pattern:auto;" _
            & " mso-protection:locked visible;" _
            & " white-space:nowrap;" _
            & " mso-rotate:0;}")

            ' xlTitle styles the header cells, xlCell the data cells; both draw a thin border that
            ' the per-cell styles below partly remove.
            file.WriteLine(".xlTitle" & vbTab & "{mso-style-parent:style0;" _
            & " font-weight:700;" _
            & " text-align:center;" _
            & " border:.5pt solid windowtext;" _
            & " background:#99B7E2;" _
            & " mso-pattern:black none;}")

            file.WriteLine(".xlCell" & vbTab & "{mso-style-parent:style0;" _
            & " border:.5pt solid windowtext;}")

            file.WriteLine(".xlLink" & vbTab & "{mso-style-parent:style16;" _
            & " color:blue;" _
            & " text-decoration:underline;" _
            & " text-underline-style:single;" _
            & " border:.5pt solid windowtext;}")

            'HEAD TAG 닫음
            file.WriteLine("</style>")
            file.WriteLine("</head>")

            'BODY TAG
            file.WriteLine("<body link=3D'blue' vlink=3D'purple'>")

            '표 태그
            file.WriteLine("<table border=3D'0' cellpadding=3D'0' cellspacing=3D'0' width=3D'" & totWidth.ToString & "' style=3D'border-collapse:collapse;table-layout:fixed;'>")

            '보여줄 컬럼만 너비 지정
            For Each i In notSave
                colWidth = colWidths(i - 1)
                ' mso-width-alt is the width times 32, so a 50 width becomes 1600.
                file.WriteLine("    <col width=3D'" & colWidth.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (colWidth * 32).ToString & ";'>")
            Next

            '헤더
            file.WriteLine("")

            file.WriteLine("    <tr height=3D'22'>")

            For Each i In notSave
                ' Only the first column keeps a left border; the others drop it so adjacent
                ' borders in the collapsed table are not drawn twice.
                file.WriteLine("        <td class=3D'xlTitle' " & IIf(i = 1, "", " style=3D'border-left:none;'") & ">" & UtilString.xmlEncoding(dataTable.Columns(i).Caption) & "</td>")
            Next

            file.WriteLine("    </tr>")

            '행
            For Each row As DataRow In dataTable.Rows
                file.WriteLine("    <tr height=3D'22'>")

                For Each i In notSave
                    ' Every data cell drops its top border because the row above already draws
                    ' one. The first column is right-aligned, and every value is encoded before it
                    ' is written.
                    file.WriteLine("        <td class=3D'xlCell'" & IIf(i = 1, " align=3D'right' style=3D'border-top:none;'", " style=3D'border-top:none;border-left:none;'") & ">" & UtilString.xmlEncoding(row.ItemArray(i)) & "</td>")
                Next

                file.WriteLine("    </tr>")
            Next

            '표 태그 닫음
            file.WriteLine("")
            file.WriteLine("</table>")

            'BODY 태그 닫음
            file.WriteLine("</body>")

            'HTML 태그 닫음
            file.WriteLine("</html>")
            file.WriteLine("")

            'Third+ Mime part-- '*** FileList Part ***'
            file.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
            file.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.files/filelist.xml")
            file.WriteLine("Content-Transfer-Encoding: quoted-printable")
            file.WriteLine("Content-Type: text/xml; charset=""utf-8""")
            file.WriteLine("")

            file.WriteLine("<xml xmlns:o=3D'urn:schemas-microsoft-com:office:office'>")
            file.WriteLine("<o:MainFile HRef=3D'../CustomExcel.htm'/>")
            file.WriteLine("    <o:File HRef=3D'LinkageExcel.htm'/>")
            file.WriteLine("    <o:File HRef=3D'filelist.xml'/>")
            file.WriteLine("</xml>")
            ' The boundary followed by -- closes the multipart document.
            file.WriteLine("------=_NextPart_01D265DE.8F1B6CD0--")

            LoadingHelper.ProgressBarPerformStep("저장을 종료합니다.")

        Catch ex As Exception
            ' Errors are only logged, not rethrown; the user sees the loading window close with no
            ' message.
            UtilLog.DateLog("[파일 저장 에러] " & LAW_NAME & " " & sheetName & ".xlsx")
        Finally
            ' Closing here also runs after a failed write, so the file handle is released in every
            ' case where it was opened.
            If file IsNot Nothing Then file.Close()
            LoadingHelper.ProgressBarPerformStepAdd(100)
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        Dim selectedVal As String
        ' Copies the selected rows as tab-separated text that can be pasted into a spreadsheet.
        selectedVal = GetSelectedValues(GridView1)
        Clipboard.SetDataObject(selectedVal)
    End Sub

    Private Function GetSelectedValues(ByVal view As GridView) As String
        ' No selection yields an empty string.
        If view.SelectedRowsCount = 0 Then Return ""
        Dim sb As String = ""
        'Take the selected rows indexes
        For rowIndex As Integer = 0 To view.SelectedRowsCount - 1
            ' Each selected row contributes one line built from its display text, not its raw
            ' value.
            Dim selectedRow As Integer = view.GetSelectedRows()(rowIndex)

            'Take each visible column of the selected row and add the values
            For colIndex As Integer = 0 To view.VisibleColumns.Count - 1
                sb += view.GetRowCellDisplayText(selectedRow, view.VisibleColumns(colIndex))
                'If it is not the last column add a tab
                If colIndex <> view.VisibleColumns.Count - 1 Then
                    sb += vbTab
                End If
            Next

            sb += vbCrLf

        Next
        Return sb
    End Function

    Private Sub listError_Load(sender As System.Object, e As System.EventArgs) Handles listError.Load
        ' The grid is read-only, and multi-select is what lets GetSelectedValues copy more than
        ' one row.
        GridView1.OptionsBehavior.Editable = False

        '행다중선택
        GridView1.OptionsSelection.MultiSelect = True
    End Sub
End Class
