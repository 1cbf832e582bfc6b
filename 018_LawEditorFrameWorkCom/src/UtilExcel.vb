' Exports tabular data to a file that Excel can open. makesGrid turns a header list and rows of
' ExcelCellData into the lines of a MIME multipart web archive. The archive holds a workbook page,
' one worksheet page containing an HTML table, and a file list. saveExcel asks for a target path,
' writes those lines there and opens the result. Header cells set the column widths and titles,
' and each body cell carries its own colors, alignment, type and encoding choice.
Imports System.IO
Imports System.Windows.Forms

Public Class UtilExcel
    ''' <summary>
    ''' Returns False when the dialog is not confirmed or when writing fails, and True after the
    ''' file has been written and opened. The .xls extension is always appended to defaultFileName
    ''' before the dialog is shown.
    ''' </summary>
    Public Shared Function saveExcel(ByVal saveFD As SaveFileDialog, ByVal defaultFileName As String, ByVal headerDataList As List(Of ExcelCellData), ByVal BodyContentsList As List(Of List(Of ExcelCellData)), Optional ByVal useSeq As Boolean = True) As Boolean
        saveFD.Filter = UtilUI.FilterString(UtilUI.FilterType.EXCEL)
        saveFD.FileName = defaultFileName + ".xls"

        ' Any result other than OK returns here, before any file is opened and before the Try, so
        ' the Finally block's loading-indicator calls do not run on this path.
        If UtilUI.SaveFile(saveFD.Title, UtilUI.FilterType.EXCEL, saveFD.FileName, Nothing) <> Windows.Forms.DialogResult.OK Then
            Return False
        End If

        Dim oStream As StreamWriter = Nothing
        Try
            ' The False argument makes the writer replace an existing file rather than append to
            ' it. The writer is opened before the content is built, so an exception from makesGrid
            ' also reaches the general Catch below.
            oStream = My.Computer.FileSystem.OpenTextFileWriter(saveFD.FileName, False)

            Dim contentsList As List(Of String) = makesGrid(headerDataList, BodyContentsList, useSeq)

            For Each line As String In contentsList
                oStream.WriteLine(line)
            Next
        Catch exp As System.Threading.ThreadAbortException
        Catch exp As System.Threading.ThreadInterruptedException
        Catch exp As Exception
            ' Any other exception shows the path in a message and returns False. The Finally block
            ' still runs before the method leaves.
            MessageHelper.openMessageBox("엑셀파일(" & saveFD.FileName & ") 저장에 실패하였습니다.")
            Return False
        Finally
            ' oStream is still Nothing if opening the file threw, and this check keeps Close from
            ' being called in that case.
            If Not oStream Is Nothing Then
                oStream.Close()
            End If

            ' These calls run on success and on the failure path alike: progress is pushed to 100
            ' and the loading display is closed.
            LoadingHelper.ProgressBarPerformStepAdd(100, "")
            LoadingHelper.LoadingClose()
        End Try

        ' Process.Start on a document path opens it with the program associated with its
        ' extension, so the saved .xls is shown to the user right away.
        If saveFD.FileName.Length > 0 Then
            Diagnostics.Process.Start(saveFD.FileName)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the whole file as a list of lines, which saveExcel writes out with WriteLine. The
    ''' boundary string must match exactly in the Content-Type header and in every separator line.
    ''' With an empty BodyContentsList, the table contains only the header row. If headerDataList is
    ''' Nothing, the For Each over it throws.
    ''' </summary>
    Public Shared Function makesGrid(ByVal headerDataList As List(Of ExcelCellData), ByVal BodyContentsList As List(Of List(Of ExcelCellData)), Optional ByVal useSeq As Boolean = True) As List(Of String)
        Dim lstContents As New List(Of String)

        lstContents.Add("MIME-Version: 1.0")
        lstContents.Add("X-Document-Type: Workbook")
        lstContents.Add("Content-Type: multipart/related; boundary=""----=_NextPart_01D265DE.8F1B6CD0""")
        lstContents.Add("")
        lstContents.Add("------=_NextPart_01D265DE.8F1B6CD0")
        ' The Content-Location values tie the parts together. The workbook part finds the
        ' worksheet through the relative path CustomExcel.files/LinkageExcel.htm, and the other
        ' parts point back at ../CustomExcel.htm, so renaming one location means changing its
        ' references too.
        lstContents.Add("Content-Location: file:///C:/B43F52D5/CustomExcel.htm")
        ' Parts are quoted-printable, so a literal = is written as =3D: in every attribute below,
        ' and in the encoded cell text and link URLs.
        lstContents.Add("Content-Transfer-Encoding: quoted-printable")
        lstContents.Add("Content-Type: text/html; charset=""us-ascii""")
        lstContents.Add("")
        lstContents.Add("<html xmlns:v=3D'urn:schemas-microsoft-com:vml'xmlns:o=3D'urn:schemas-microsoft-com:office:office'xmlns:x=3D'urn:schemas-microsoft-com:office:excel'xmlns=3D'http://www.w3.org/TR/REC-html40'>")
        lstContents.Add("<head>")
        lstContents.Add("<xml>")
        lstContents.Add("    <x:ExcelWorkbook>")
        lstContents.Add("        <x:ExcelWorksheets>")
        lstContents.Add("            <x:ExcelWorksheet>")
        ' The sheet name is written as numeric character references, so the line stays within the
        ' us-ascii charset this part declares.
        lstContents.Add("                <x:Name>&#50672;&#44228;&#51221;&#48372;</x:Name>")
        lstContents.Add("                <x:WorksheetSource HRef=3D'CustomExcel.files/LinkageExcel.htm'/>")
        lstContents.Add("            </x:ExcelWorksheet>")
        lstContents.Add("        </x:ExcelWorksheets>")
        lstContents.Add("        <x:WindowHeight>10215</x:WindowHeight>")
        lstContents.Add("        <x:WindowWidth>19335</x:WindowWidth>")
        lstContents.Add("        <x:WindowTopX>480</x:WindowTopX>")
        lstContents.Add("        <x:WindowTopY>120</x:WindowTopY>")
        lstContents.Add("        <x:ProtectStructure>False</x:ProtectStructure>")
        lstContents.Add("        <x:ProtectWindows>False</x:ProtectWindows>")
        lstContents.Add("    </x:ExcelWorkbook>")
        lstContents.Add("</xml>")
        lstContents.Add("</head>")
        lstContents.Add("</html>")
        lstContents.Add("")
        lstContents.Add("------=_NextPart_01D265DE.8F1B6CD0")
        lstContents.Add("Content-Location: file:///C:/B43F52D5/CustomExcel.files/LinkageExcel.htm")
        lstContents.Add("Content-Transfer-Encoding: quoted-printable")
        lstContents.Add("Content-Type: text/html; charset=""us-ascii""")
        lstContents.Add("")
        lstContents.Add("<html xmlns:v=3D'urn:schemas-microsoft-com:vml' xmlns:o=3D'urn:schemas-microsoft-com:office:office' xmlns:x=3D'urn:schemas-microsoft-com:office:excel' xmlns=3D'http://www.w3.org/TR/REC-html40'>")
        lstContents.Add("<head>")
        lstContents.Add("<meta http-equiv=3D'Content-Type' content=3D'text/html; charset=3Dus-ascii'>")
        lstContents.Add("<meta name=3D'ProgId' content=3D'Excel.Sheet'>")
        lstContents.Add("<meta name=3D'Generator' content=3D'Microsoft Excel 12'>")
        lstContents.Add("<link id=3D'Main-File' rel=3D'Main-File' href=3D'../CustomExcel.htm'>")
        lstContents.Add("<link rel=3D'File-List' href=3D'filelist.xml'>")
        lstContents.Add("<style>")
        ' style0 is the base that td and the xl classes inherit through mso-style-parent; style16
        ' is the base for xlLink.
        lstContents.Add(".style0	{mso-number-format:General; vertical-align:middle; white-space:nowrap; mso-rotate:0; mso-background-source:auto; mso-pattern:auto; color:black; font-size:11.0pt; font-weight:400; font-style:normal; text-decoration:none; font-family:'Malgun Gothic', monospace; mso-font-charset:129; border:none; mso-protection:locked visible; mso-style-name:\D45C\C900; mso-style-id:0;}")
        lstContents.Add(".style16	{color:blue; font-size:11.0pt; font-weight:400; font-style:normal; text-decoration:underline; text-underline-style:single; font-family:'Malgun Gothic', monospace; mso-font-charset:129; mso-style-name:\D558\C774\D37C\B9C1\D06C; mso-style-id:8;}")
        ' These font_ classes are the targets of the foreground-color mapping in the cell loop; a
        ' class named there has no effect unless it has a rule here.
        lstContents.Add(".font_red {color:red;}")
        lstContents.Add(".font_blue {color:blue;}")
        lstContents.Add(".font_gray {color:gray;}")
        lstContents.Add(".font_white {color:white;}")
        lstContents.Add(".font_yellow {color:yellow;}")
        lstContents.Add("a:link	{color:blue; font-size:11.0pt; font-weight:400; font-style:normal; text-decoration:underline; text-underline-style:single; font-family:'Malgun Gothic', monospace; mso-font-charset:129;}")
        lstContents.Add("a:visited	{color:purple; font-size:11.0pt; font-weight:400; font-style:normal; text-decoration:underline; text-underline-style:single; font-family:'Malgun Gothic', monospace; mso-font-charset:129;}")
        lstContents.Add("ruby	{ruby-align:left;}")
        lstContents.Add("br	{mso-data-placement:same-cell;}")
        lstContents.Add("tr	{mso-height-source:auto; mso-ruby-visibility:none;}")
        lstContents.Add("col	{mso-width-source:auto; mso-ruby-visibility:none;}")
        lstContents.Add("td	{mso-style-parent:style0; padding-top:1px; padding-right:1px; padding-left:1px; mso-ignore:padding; color:black; font-size:11.0pt; font-weight:400; font-style:normal; text-decoration:none; font-family:'Malgun Gothic', monospace; mso-font-charset:129; mso-number-format:General; vertical-align:middle; border:none; mso-background-source:auto; mso-pattern:auto; mso-protection:locked visible; white-space:nowrap; mso-rotate:0;}")
        ' xlTitle marks header cells, xlNum the sequence column and Number cells, xlCell plain
        ' cells and xlLink Link cells.
        lstContents.Add(".xlTitle	{mso-style-parent:style0; font-weight:700; text-align:center; border:.5pt solid windowtext; background:#99B7E2; mso-pattern:black none;}")
        lstContents.Add(".xlCell	{mso-style-parent:style0; border:.5pt solid windowtext;mso-pattern:black none;}")
        lstContents.Add(".xlNum	{mso-style-parent:style0; text-align:center; border:.5pt solid windowtext;}")
        lstContents.Add(".xlLink	{mso-style-parent:style16; color:blue; text-decoration:underline; text-underline-style:single; border:.5pt solid windowtext;}")
        lstContents.Add("</style>")
        lstContents.Add("</head>")
        lstContents.Add("<body link=3D'blue' vlink=3D'purple'>")

        ' totalWidth becomes the table width: 50 for the sequence column when useSeq is set, plus
        ' each header's size. With useSeq and headers of size 100 and 150, it is 50 + 100 + 150 =
        ' 300.
        Dim totalWidth As Integer = 0
        Dim lstColgroup As List(Of String) = New List(Of String)
        Dim lstTh As List(Of String) = New List(Of String)

        If useSeq Then
            lstColgroup.Add("    <col width=3D'80' style=3D'mso-width-source:userset;mso-width-alt:" + CInt((1600)).ToString + ";'>")
            totalWidth = 50
            lstTh.Add("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding("번호") & "</td>")
        End If

        For Each excelData As ExcelCellData In headerDataList
            totalWidth += excelData.size
            ' mso-width-alt is size times 32, so a size of 100 gives 3200. Header text is always
            ' encoded, then each = is escaped as =3D.
            lstColgroup.Add("    <col width=3D'" & excelData.size.ToString & "' style=3D'mso-width-source:userset;mso-width-alt:" + CInt((excelData.size * 32)).ToString + ";'>")
            lstTh.Add("        <td class=3D'xlTitle' style=3D'border-left:none;'>" & UtilString.xmlEncoding(excelData.contents).Replace("=", "=3D") & "</td>")
        Next

        ' The col lines come before the rows, and widths follow header order, so body cells line
        ' up with headers only by their position.
        lstContents.Add("<table border=3D'0' cellpadding=3D'0' cellspacing=3D'0' width=3D'" & totalWidth.ToString & "' style=3D'border-collapse:collapse;table-layout:fixed;'>")
        lstContents.AddRange(lstColgroup)
        lstContents.Add("")
        lstContents.Add("    <tr height=3D'22'>")
        lstContents.AddRange(lstTh)
        lstContents.Add("    </tr>")

        Dim bgColor As String
        Dim foreColor As String
        Dim contents As String

        ' Nothing checks that a row has as many cells as there are headers, so a shorter or longer
        ' row produces a ragged table. Sequence numbers start at 1 from the loop index.
        For i As Integer = 0 To BodyContentsList.Count - 1
            lstContents.Add("    <tr height=3D'22'>")
            If useSeq Then
                lstContents.Add("        <td class=3D'xlNum' align=3D'right' style=3D'border-top:none;'>" & (i + 1).ToString & "</td>")
            End If

            For Each excelData As ExcelCellData In BodyContentsList.Item(i)
                Dim align As String = ""

                ' contents starts as the raw text. When useEncode is False it is inserted
                ' unchanged, so any markup in it is kept and no = in it is turned into =3D.
                contents = excelData.contents
                bgColor = ""

                '배경색.
                If excelData.bgColor <> ExcelCellData.ExcelCellColor.none Then
                    Dim strColor As String = ""

                    Select Case excelData.bgColor
                        Case ExcelCellData.ExcelCellColor.Red : strColor = "FF0000"
                        Case ExcelCellData.ExcelCellColor.Blue : strColor = "0000FF"
                        Case ExcelCellData.ExcelCellColor.White : strColor = "FFFFFF"
                        Case ExcelCellData.ExcelCellColor.Gray : strColor = "DDDDDD"
                        Case ExcelCellData.ExcelCellColor.Yellow : strColor = "FFFF00"
                    End Select

                    If strColor.Trim.Length > 0 Then
                        bgColor = " background:#" + strColor + ";"
                    End If
                End If

                '글자색.
                If excelData.foreColor <> ExcelCellData.ExcelCellColor.Black Then
                    Dim strColor As String = ""

                    Select Case excelData.foreColor
                        Case ExcelCellData.ExcelCellColor.Red : strColor = "font_red"
                        Case ExcelCellData.ExcelCellColor.Blue : strColor = "font_blue"
                        Case ExcelCellData.ExcelCellColor.White : strColor = "font_white"
                        Case ExcelCellData.ExcelCellColor.Gray : strColor = "font_gray"
                        Case ExcelCellData.ExcelCellColor.Yellow : strColor = "font_yellow"
                    End Select

                    If strColor.Length > 0 Then
                        If excelData.useEncode Then
                            contents = "<font class=3D'" & strColor & "'>" & UtilString.xmlEncoding(excelData.contents).Replace("=", "=3D") & "</font>"
                        Else
                            contents = "<font class=3D'" & strColor & "'>" & excelData.contents & "</font>"
                        End If
                    Else
                        If excelData.useEncode Then
                            contents = UtilString.xmlEncoding(contents).Replace("=", "=3D")
                        End If
                    End If
                Else
                    If excelData.useEncode Then
                        contents = UtilString.xmlEncoding(contents).Replace("=", "=3D")
                    End If
                End If

                ' Left, or any other alignment, leaves align empty, so the td keeps its default
                ' alignment.
                If excelData.align = ExcelCellData.ExcelCellAlign.Center Then
                    align = "align=3D'center'"
                ElseIf excelData.align = ExcelCellData.ExcelCellAlign.Right Then
                    align = "align=3D'right'"
                End If

                ' When bgColor is set, it is appended inside the style attribute after the fixed
                ' rules and carries its own closing semicolon.
                If excelData.cellType = ExcelCellData.ExcelCellType.Number Then
                    lstContents.Add("        <td class=3D'xlNum' " & align & " style=3D'border-top:none;white-space:normal;" + bgColor + "'>" & contents & "</td>")
                ElseIf excelData.cellType = ExcelCellData.ExcelCellType.Link Then
                    ' The href is the linkUrl after encoding and =3D escaping, and target _parent
                    ' opens the link outside its frame. The title is written as character
                    ' references for the us-ascii part.
                    lstContents.Add("        <td class=3D'xlLink' " & align & " style=3D'border-top:none;border-left:none;white-space:normal;" + bgColor + "'>")
                    lstContents.Add("            <a href=3D'" & UtilString.xmlEncoding(excelData.linkUrl).Replace("=", "=3D") & "' target=3D'_parent' title=3D'&#53364;&#47533;&#49884; &#54644;&#45817; &#48277;&#47161;&#51004;&#47196; &#51060;&#46041;&#54633;&#45768;&#45796;.'>")
                    lstContents.Add("                <span>" & contents & "</span>")
                    lstContents.Add("            </a>")
                    lstContents.Add("        </td>")
                Else
                    lstContents.Add("        <td class=3D'xlCell' " & align & " style=3D'border-top:none;border-left:none;white-space:normal;" + bgColor + "'>" & contents & "</td>")
                End If
            Next

            lstContents.Add("    </tr>")
        Next

        lstContents.Add("")
        lstContents.Add("</table>")
        lstContents.Add("</body>")
        lstContents.Add("</html>")
        lstContents.Add("")
        ' This third part is the file list that the worksheet's File-List link names; it lists the
        ' main file and both html parts.
        lstContents.Add("------=_NextPart_01D265DE.8F1B6CD0")
        lstContents.Add("Content-Location: file:///C:/B43F52D5/CustomExcel.files/filelist.xml")
        lstContents.Add("Content-Transfer-Encoding: quoted-printable")
        lstContents.Add("Content-Type: text/xml; charset=""utf-8""")
        lstContents.Add("")
        lstContents.Add("<xml xmlns:o=3D'urn:schemas-microsoft-com:office:office'>")
        lstContents.Add("<o:MainFile HRef=3D'../CustomExcel.htm'/>")
        lstContents.Add("    <o:File HRef=3D'LinkageExcel.htm'/>")
        lstContents.Add("    <o:File HRef=3D'filelist.xml'/>")
        lstContents.Add("</xml>")
        ' The trailing -- marks this as the closing boundary, which ends the multipart message.
        lstContents.Add("------=_NextPart_01D265DE.8F1B6CD0--")

        Return lstContents
    End Function


End Class
