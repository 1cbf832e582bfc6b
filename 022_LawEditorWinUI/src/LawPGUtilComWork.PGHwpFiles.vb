' Exports a law's data as files into a target folder. PGLinkageXlsFile reads the law's
' reference-link table, optionally keeps only rows matching an effective-date value, and writes
' them as a three-part MIME (MHTML) text file with an .xls extension, laid out as an Excel
' workbook with one sheet. savePGAtFmHwp picks the attached-form and attached-table sub-items
' whose HWP data holds a 변경GLP entry, using conditionLevelEmpty as the filter. It passes each item
' to savePGHwp, which loads the data into an LEHwpEdit instance, sets paper width and summary
' info, and saves it as an .hwp file.
Imports System.IO
Imports LawEditor.FrameWork.HwpControl
Imports System.Text

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.ConstDef
Imports LawEditor.Biz
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Util.CommonUtil
Imports LawEditor.Biz.Util.Servie
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Legislation.Service

Partial Public Class LawPGUtilComWork


    ''' <summary>
    ''' Builds the whole file by hand as text: a MIME header, a root workbook part, a sheet part
    ''' holding an HTML table (a header row plus one row per selected link), and a file-list part.
    ''' Any failure is logged and swallowed, so callers get no exception.
    ''' </summary>
    Sub PGLinkageXlsFile(ByVal lawData As LawViewMainLawData, ByVal FILE_PATH As String, ByVal EFDate As String)
        ' Used both as the output file's base name and in the error log message.
        Const SHEET_NAME As String = "참조 연결정보"
        ' Column widths in table units; they sum to 50+150+550+400+150+500 = 1800, which becomes
        ' the table's total width.
        Const WIDTH_NUM As Integer = 50
        Const WIDTH_COL_01 As Integer = 150
        Const WIDTH_COL_02 As Integer = 550
        Const WIDTH_COL_03 As Integer = 400
        Const WIDTH_COL_04 As Integer = 150
        Const WIDTH_COL_05 As Integer = 500

        Dim sw As StreamWriter = Nothing

        ' The link table is read by column name for filtering and sorting, but by position
        ' (ItemArray) when rows are written.
        Dim linkTable As DataTable = lawData.LawViewLawDataList.DataTable(LawViewDataListType.참조_연결정보_목록)
        Dim resultRows() As DataRow

        ' A non-empty EFDate limits output to rows whose Val9 equals it; Nothing or "" exports
        ' every row.
        Dim isNotS_EFDate As Boolean = Not String.IsNullOrEmpty(EFDate)
        If isNotS_EFDate Then  '개정법 시행
            ' Single quotes are doubled for the DataTable filter syntax, e.g. EFDate "ab'c" gives
            ' the filter "Val9 = 'ab''c'"; rows come back sorted by Val1.
            resultRows = linkTable.Select("Val9 = '" & EFDate.Replace("'", "''") & "'", "Val1 ASC")
        Else
            ' An empty filter expression selects all rows, still sorted by Val1.
            resultRows = linkTable.Select("", "Val1 ASC")
        End If

        Try
            ' When no rows match, nothing is written and no file is created.
            If resultRows.Length > 0 Then
                ' Append is False, so an existing file of the same name in FILE_PATH is
                ' overwritten.
                sw = My.Computer.FileSystem.OpenTextFileWriter(FILE_PATH & "\" & SHEET_NAME & ".xls", False)

                Dim totalWidth As Integer = WIDTH_NUM + WIDTH_COL_01 + WIDTH_COL_02 + WIDTH_COL_03 + WIDTH_COL_04 + WIDTH_COL_05

                ' The boundary declared here must match every part delimiter below, which are
                ' written with two extra leading dashes; the closing delimiter also ends with
                ' "--".
                sw.WriteLine("MIME-Version: 1.0")
                sw.WriteLine("X-Document-Type: Workbook")
                sw.WriteLine("Content-Type: multipart/related; boundary=""----=_NextPart_01D265DE.8F1B6CD0""")
                sw.WriteLine("")

                ' The first part is the workbook root; it only names the sheet and points to the
                ' sheet part by relative path.
                sw.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
                sw.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.htm")
                sw.WriteLine("Content-Transfer-Encoding: quoted-printable")
                sw.WriteLine("Content-Type: text/html; charset=""us-ascii""")
                sw.WriteLine("")

                ' "=3D" is the quoted-printable encoding of "=", needed because each part declares
                ' quoted-printable transfer encoding; any literal "=" added to these parts must be
                ' written the same way.
                sw.WriteLine("<html xmlns:v=3D'urn:schemas-microsoft-com:vml'" & _
                        " xmlns:o=3D'urn:schemas-microsoft-com:office:office'" & _
                        " xmlns:x=3D'urn:schemas-microsoft-com:office:excel'" & _
                        " xmlns=3D'http://www.w3.org/TR/REC-html40'>")
                sw.WriteLine("<head>")
                sw.WriteLine("<xml>")
                sw.WriteLine("    <x:ExcelWorkbook>")
                sw.WriteLine("        <x:ExcelWorksheets>")
                sw.WriteLine("            <x:ExcelWorksheet>")
                sw.WriteLine("                <x:Name>&#50672;&#44228;&#51221;&#48372;</x:Name>")
                ' This relative HRef must resolve to the Content-Location of the second part
                ' (CustomExcel.files/LinkageExcel.htm), or the sheet will not be found.
                sw.WriteLine("                <x:WorksheetSource HRef=3D'CustomExcel.files/LinkageExcel.htm'/>")
                sw.WriteLine("            </x:ExcelWorksheet>")
                sw.WriteLine("        </x:ExcelWorksheets>")
                sw.WriteLine("        <x:WindowHeight>10215</x:WindowHeight>")
                sw.WriteLine("        <x:WindowWidth>19335</x:WindowWidth>")
                sw.WriteLine("        <x:WindowTopX>480</x:WindowTopX>")
                sw.WriteLine("        <x:WindowTopY>120</x:WindowTopY>")
                sw.WriteLine("        <x:ProtectStructure>False</x:ProtectStructure>")
                sw.WriteLine("        <x:ProtectWindows>False</x:ProtectWindows>")
                sw.WriteLine("    </x:ExcelWorkbook>")
                sw.WriteLine("</xml>")
                sw.WriteLine("</head>")
                sw.WriteLine("</html>")

                sw.WriteLine("")
                sw.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
                ' The second part's location must match the WorksheetSource HRef in the root part.
                sw.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.files/LinkageExcel.htm")
                sw.WriteLine("Content-Transfer-Encoding: quoted-printable")
                sw.WriteLine("Content-Type: text/html; charset=""us-ascii""")
                sw.WriteLine("")

                sw.WriteLine("<html xmlns:v=3D'urn:schemas-microsoft-com:vml'" & _
                        " xmlns:o=3D'urn:schemas-microsoft-com:office:office'" & _
                        " xmlns:x=3D'urn:schemas-microsoft-com:office:excel'" & _
                        " xmlns=3D'http://www.w3.org/TR/REC-html40'>")
                sw.WriteLine("<head>")
                sw.WriteLine("<meta http-equiv=3D'Content-Type' content=3D'text/html; charset=3Dus-ascii'>")
                sw.WriteLine("<meta name=3D'ProgId' content=3D'Excel.Sheet'>")
                sw.WriteLine("<meta name=3D'Generator' content=3D'Microsoft Excel 12'>")
                ' These links point back to the root part and to the file-list part, so their
                ' paths must stay in step with those parts' Content-Location headers.
                sw.WriteLine("<link id=3D'Main-File' rel=3D'Main-File' href=3D'../CustomExcel.htm'>")
                sw.WriteLine("<link rel=3D'File-List' href=3D'filelist.xml'>")

                ' Defines the cell classes used below: xlTitle for the header row, xlCell for
                ' plain data cells and xlLink for the hyperlink cell.
                sw.WriteLine("<style>")
                sw.WriteLine(".style0	{mso-number-format:General; " & _
                        "text-align:general; " & _
                        "vertical-align:middle; " & _
                        "white-space:nowrap; " & _
                        "mso-rotate:0; " & _
                        "mso-background-source:auto; " & _
                        "mso-pattern:auto; " & _
                        "color:black; " & _
                        "font-size:11.0pt; " & _
                        "font-weight:400; " & _
                        "font-style:normal; " & _
                        "text-decoration:none; " & _
                        "font-family:'Malgun Gothic', monospace; " & _
                        "mso-font-charset:129; " & _
                        "border:none; " & _
                        "mso-protection:locked visible; " & _
                        "mso-style-name:\D45C\C900; " & _
                        "mso-style-id:0;}")
                sw.WriteLine(".style16	{color:blue; " & _
                        "font-size:11.0pt; " & _
                        "font-weight:400; " & _
                        "font-style:normal; " & _
                        "text-decoration:underline; " & _
                        "text-underline-style:single; " & _
                        "font-family:'Malgun Gothic', monospace; " & _
                        "mso-font-charset:129; " & _
                        "mso-style-name:\D558\C774\D37C\B9C1\D06C; " & _
                        "mso-style-id:8;}")
                sw.WriteLine("a:link	{color:blue; " & _
                        "font-size:11.0pt; " & _
                        "font-weight:400; " & _
                        "font-style:normal; " & _
                        "text-decoration:underline; " & _
                        "text-underline-style:single; " & _
                        "font-family:'Malgun Gothic', monospace; " & _
                        "mso-font-charset:129;}")
                sw.WriteLine("a:visited	{color:purple; " & _
                        "font-size:11.0pt; " & _
                        "font-weight:400; " & _
                        "font-style:normal; " & _
                        "text-decoration:underline; " & _
                        "text-underline-style:single; " & _
                        "font-family:'Malgun Gothic', monospace; " & _
                        "mso-font-charset:129;}")
                sw.WriteLine("ruby	{ruby-align:left;}")
                sw.WriteLine("br	{mso-data-placement:same-cell;}")
                sw.WriteLine("tr	{mso-height-source:auto; " & _
                        "mso-ruby-visibility:none;}")
                sw.WriteLine("col	{mso-width-source:auto; " & _
                        "mso-ruby-visibility:none;}")
                sw.WriteLine("td	{mso-style-parent:style0; " & _
                        "padding-top:1px; " & _
                        "padding-right:1px; " & _
                        "padding-left:1px; " & _
                        "mso-ignore:padding; " & _
                        "color:black; " & _
                        "font-size:11.0pt; " & _
                        "font-weight:400; " & _
                        "font-style:normal; " & _
                        "text-decoration:none; " & _
                        "font-family:'Malgun Gothic', monospace; " & _
                        "mso-font-charset:129; " & _
                        "mso-number-format:General; " & _
                        "text-align:general; " & _
                        "vertical-align:middle; " & _
                        "border:none; " & _
                        "mso-background-source:auto; " & _
                        "mso-pattern:auto; " & _
                        "mso-protection:locked visible; " & _
                        "white-space:nowrap; " & _
                        "mso-rotate:0;}")
                ' The header class adds bold, centered text and a background color on top of
                ' style0.
                sw.WriteLine(".xlTitle	{mso-style-parent:style0; " & _
                        "font-weight:700; " & _
                        "text-align:center; " & _
                        "border:.5pt solid windowtext; " & _
                        "background:#99B7E2; " & _
                        "mso-pattern:black none;}")
                sw.WriteLine(".xlCell	{mso-style-parent:style0; " & _
                        "border:.5pt solid windowtext;}")
                sw.WriteLine(".xlLink	{mso-style-parent:style16; " & _
                        "color:blue; " & _
                        "text-decoration:underline; " & _
                        "text-underline-style:single; " & _
                        "border:.5pt solid windowtext;}")
                sw.WriteLine("</style>")


                sw.WriteLine("</head>")
                sw.WriteLine("<body link=3D'blue' vlink=3D'purple'>")

                ' The table width is the column-width sum (1800), and fixed layout makes each
                ' column keep its declared width.
                sw.WriteLine("<table border=3D'0' cellpadding=3D'0' cellspacing=3D'0' width=3D'" & totalWidth.ToString & "' style=3D'border-collapse:collapse;table-layout:fixed;'>")

                ' mso-width-alt is the width times 32, e.g. 50 gives 1600; the six col lines match
                ' the six cells in every row.
                sw.WriteLine("    <col width=3D'" & WIDTH_NUM.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_NUM * 32).ToString & ";'>")
                sw.WriteLine("    <col width=3D'" & WIDTH_COL_01.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_COL_01 * 32).ToString & ";'>")
                sw.WriteLine("    <col width=3D'" & WIDTH_COL_02.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_COL_02 * 32).ToString & ";'>")
                sw.WriteLine("    <col width=3D'" & WIDTH_COL_03.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_COL_03 * 32).ToString & ";'>")
                sw.WriteLine("    <col width=3D'" & WIDTH_COL_04.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_COL_04 * 32).ToString & ";'>")
                sw.WriteLine("    <col width=3D'" & WIDTH_COL_05.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" & (WIDTH_COL_05 * 32).ToString & ";'>")

                sw.WriteLine("")
                ' Only the first header cell keeps its left border; the others drop it so adjacent
                ' .5pt borders are not doubled.
                sw.WriteLine("    <tr height=3D'22'>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D''>" & UtilString.xmlEncoding("번호") & "</td>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("대상조문") & "</td>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("대상구문") & "</td>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("연결법령명") & "</td>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("연결조문") & "</td>")
                sw.WriteLine("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("내용보기") & "</td>")
                sw.WriteLine("    </tr>")

                ' Each selected row becomes one table row: five text cells and one hyperlink cell.
                For Each row As DataRow In resultRows
                    ' CStr throws on a DBNull value; the exception lands in the outer Catch and
                    ' leaves a partly written file, which Finally then closes.
                    Dim ordDex As String = CStr(row.ItemArray(0))
                    ' Position 2 fills the second column and position 1 fills the third, so the
                    ' cell order differs from the positional order.
                    Dim lawTarget_join As String = CStr(row.ItemArray(2))
                    Dim lawTarget As String = CStr(row.ItemArray(1))
                    Dim lawLinkName As String = CStr(row.ItemArray(3))
                    Dim lawLinkJo As String = CStr(row.ItemArray(4))

                    Dim link_str As String = ""

                    ' Positions 9 and 10 are not shown as cells; they only feed makeLawLink.
                    Dim lawKind As String = CStr(row.ItemArray(9))
                    Dim statuteSeq As String = CStr(row.ItemArray(10))

                    ' The link comes from makeLawLink in this class and is used unchanged as the
                    ' href.
                    Dim link As String = CStr(makeLawLink(statuteSeq, lawLinkName, lawLinkJo, lawKind, lawTarget))
                    ' The visible text removes every occurrence of LINK_LAW_GO_KR & "/", e.g.
                    ' LINK_LAW_GO_KR & "/abc" is shown as "abc" while the href keeps the full
                    ' address.
                    link_str = link.Replace(ProductData.LINK_LAW_GO_KR & "/", "")

                    sw.WriteLine("")
                    sw.WriteLine("    <tr height=3D'22'>")
                    ' Data cells drop their top border, and all but the first drop their left
                    ' border, so each shared edge is drawn once under border-collapse.
                    sw.WriteLine("        <td class=3D'xlCell' align=3D'right' style=3D'border-top:none'>" & UtilString.xmlEncoding(ordDex) & "</td>")
                    sw.WriteLine("        <td class=3D'xlCell' style=3D'border-top:none;border-left:none'>" & UtilString.xmlEncoding(lawTarget_join) & "</td>")
                    sw.WriteLine("        <td class=3D'xlCell' style=3D'border-top:none;border-left:none'>" & UtilString.xmlEncoding(lawTarget) & "</td>")
                    sw.WriteLine("        <td class=3D'xlCell' style=3D'border-top:none;border-left:none'>" & UtilString.xmlEncoding(lawLinkName) & "</td>")
                    sw.WriteLine("        <td class=3D'xlCell' style=3D'border-top:none;border-left:none'>" & UtilString.xmlEncoding(lawLinkJo) & "</td>")

                    sw.WriteLine("        <td class=3D'xlLink' style=3D'border-top:none;border-left:none'>")
                    ' target '_parent' makes the link open outside the sheet frame; the title
                    ' attribute is fixed text.
                    sw.WriteLine("            <a href=3D'" & UtilString.xmlEncoding(link) & "' target=3D'_parent' title=3D'&#53364;&#47533;&#49884; &#54644;&#45817; &#48277;&#47161;&#51004;&#47196; &#51060;&#46041;&#54633;&#45768;&#45796;.'>")
                    sw.WriteLine("                <span>" & UtilString.xmlEncoding(link_str) & "</span>")
                    sw.WriteLine("            </a>")
                    sw.WriteLine("        </td>")
                    sw.WriteLine("    </tr>")
                Next

                sw.WriteLine("")
                sw.WriteLine("</table>")
                sw.WriteLine("</body>")
                sw.WriteLine("</html>")

                sw.WriteLine("")
                ' The third part is the file list that ties the root and sheet parts together; the
                ' final boundary line closes the MIME message.
                sw.WriteLine("------=_NextPart_01D265DE.8F1B6CD0")
                sw.WriteLine("Content-Location: file:///C:/B43F52D5/CustomExcel.files/filelist.xml")
                sw.WriteLine("Content-Transfer-Encoding: quoted-printable")
                sw.WriteLine("Content-Type: text/xml; charset=""utf-8""")
                sw.WriteLine("")

                sw.WriteLine("<xml xmlns:o=3D'urn:schemas-microsoft-com:office:office'>")
                sw.WriteLine("<o:MainFile HRef=3D'../CustomExcel.htm'/>")
                sw.WriteLine("    <o:File HRef=3D'LinkageExcel.htm'/>")
                sw.WriteLine("    <o:File HRef=3D'filelist.xml'/>")
                sw.WriteLine("</xml>")
                sw.WriteLine("------=_NextPart_01D265DE.8F1B6CD0--")

            End If

        Catch ex As Exception
            ' The error is only logged; it is not rethrown.
            UtilLog.DateLog("[파일 저장 에러] " + FILE_PATH + "\" + SHEET_NAME + ".xlsx")


        Finally
            ' Runs on success and on failure; sw stays Nothing when no rows matched, so no close
            ' is needed then.
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try


    End Sub


    ''' <summary>
    ''' Saves attached forms first, then attached tables, each as its own .hwp file in FILE_PATH,
    ''' passing the law name and a category title for the summary info.
    ''' </summary>
    Private Sub savePGAtFmHwp(ByVal lawData As LawViewMainLawData, ByVal FILE_PATH As String)
        '별지서식 파일저장
        Dim resultSubList As List(Of LawViewMainLawDataSub)
        ' Only sub-items whose HWP data contains a 변경GLP key are kept, so the indexer below always
        ' finds that key.
        resultSubList = lawData.LawViewLawSubUtil(LawViewType.체계_별지서식).GetLawDataList.FindAll(AddressOf conditionLevelEmpty)

        For i As Integer = 0 To resultSubList.Count - 1
            Dim strFileName As String = resultSubList(i).LawItemName

            ' A LawItemName starting with "<" is not used as the file name; the item's Current
            ' value is used instead.
            If strFileName.StartsWith("<") Then
                strFileName = resultSubList(i).Current
            End If

            Dim strText As String = ""
            strText = resultSubList(i).LawViewHwpData(LawWorkDetType.변경GLP).HwpData
            ' savePGHwp rethrows after logging, so one failed item stops this method, and any
            ' later items and the whole attached-table loop are skipped.
            Me.savePGHwp(strText, FILE_PATH, strFileName, lawData.LawName, "별지서식")
        Next

        '별표 파일저장
        Dim resultSubTableList As List(Of LawViewMainLawDataSub)
        ' The same filter and naming rules apply to attached tables as to attached forms above.
        resultSubTableList = lawData.LawViewLawSubUtil(LawViewType.체계_별표).GetLawDataList.FindAll(AddressOf conditionLevelEmpty)

        For i As Integer = 0 To resultSubTableList.Count - 1
            Dim strFileName As String = resultSubTableList(i).LawItemName

            If strFileName.StartsWith("<") Then
                strFileName = resultSubTableList(i).Current
            End If

            Dim strText As String = ""
            strText = resultSubTableList(i).LawViewHwpData(LawWorkDetType.변경GLP).HwpData
            ' Files share FILE_PATH with the attached forms, so names are resolved only from each
            ' item's own fields, with no category prefix.
            Me.savePGHwp(strText, FILE_PATH, strFileName, lawData.LawName, "별표")

        Next

    End Sub


    ''' <summary>
    ''' Converts one HWP data string into a saved .hwp file; empty data produces no file and no
    ''' error.
    ''' </summary>
    Private Sub savePGHwp(ByVal sData As String, ByVal FILE_PATH As String, ByVal FILE_NAME As String, ByVal lawName As String, ByVal title As String, Optional ByVal bBodyStyle As Boolean = False)
        Try
            ' Nothing or "" data skips the whole save, so no LEHwpEdit instance is created.
            If sData IsNot Nothing And sData <> "" Then
                Dim WIJAGA As New LEHwpEdit
                ' The data is loaded before any page or summary settings are applied, because
                ' those settings act on the loaded document.
                WIJAGA.UtilHwp.SetData(sData)
                Try
                    ' With bBodyStyle True the paper width stays as loaded; both calls in this
                    ' file use the default False, so the width is always set to 210.
                    If bBodyStyle Then
                    Else
                        WIJAGA.UtilHwp.SetHwpPaperWidth(210)
                    End If

                    ' The category title and the law name go into the document summary together
                    ' with the current user info.
                    WIJAGA.UtilHwp.SetSummaryInfo(title, lawName, LawEditorProgramInfo.LawUserInfo)

                    ' The file name is FILE_PATH, a backslash, FILE_NAME and ".hwp"; FILE_NAME is
                    ' used exactly as given.
                    WIJAGA.UtilHwp.SaveAs(FILE_PATH & "\" & FILE_NAME & ".hwp")


                Catch tie As Threading.ThreadInterruptedException
                Catch tae As Threading.ThreadAbortException
                Catch ex As Exception
                    ' Passes the error to the outer handler, which logs it and rethrows again.
                    Throw ex
                Finally
                    ' The editor instance is disposed on every exit from the inner Try, whether
                    ' the save succeeded or failed.
                    WIJAGA.Dispose()
                End Try
            End If

        Catch tie As Threading.ThreadInterruptedException
        Catch tae As Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interrupt and abort exceptions are caught silently at both levels, so only
            ' other exceptions reach this log and are rethrown to the caller.
            UtilLog.DateLog("[파일 저장 에러] " + FILE_PATH + "\" + FILE_NAME + ".hwp")
            Throw ex

        End Try

    End Sub



    ''' <summary>결과저장 대상: 변경GLP 자리가 있는 별표/서식</summary>
    Private Function conditionLevelEmpty(ByVal item As LawViewMainLawDataSub) As Boolean
        ' AndAlso returns False for a sub-item with no HWP data instead of calling ContainsKey on
        ' Nothing.
        Return item.LawViewHwpData IsNot Nothing AndAlso item.LawViewHwpData.ContainsKey(LawWorkDetType.변경GLP)
    End Function

End Class
