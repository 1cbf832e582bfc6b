' Builds HWP related-law documents from text exports and fills their table cells with links to law
' texts. makesRelLawDocList walks the department folders under a fixed root and hands each file to
' makesRelLawDoc. That method opens a template, fills a contact field and the #law_name#
' placeholder, and writes one table row per tab-separated input line. It then merges the cells of
' rows that belong together and saves the result under root\hwp\<department>. Reference cells go
' through setLink, which splits a reference into law name and section, builds URLs from
' ProductData.LINK_LAW_GO_KR and inserts links at the cursor. All editing for one document goes
' through a single LEHwpEdit whose cursor position is the state every call depends on.
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Holds no fields: every method works on the LEHwpEdit it creates or is given, so the cursor
''' position left by one call is the starting point of the next.
''' </summary>
Public Class HwpRelLawAndJo

    ''' <summary>
    ''' Writes descending numbers into table cells, starting a new row after each number ending in
    ''' 0. At every multiple of 100000 down to 0, the document is saved under that number and the
    ''' template is reopened. Each number is also passed as the cell background color.
    ''' </summary>
    Public Sub makesRelLawDocListxxx()
        Dim inHwpCtrl As New LEHwpEdit
        Try
            ' Opened read-only, so the template file stays unchanged and each batch is written
            ' only through SaveAs.
            inHwpCtrl.UtilHwp.Open("A:\문서\test\a.hwp", UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            inHwpCtrl.UtilHwp.SetPos(2, 0, 0)

            ' The first batch saved is 22000000.hwp, holding the 10840 numbers 22010840 down to
            ' 22000001. Each later file holds 100000 numbers, for example 22000000 down to
            ' 21900001 in 21900000.hwp.
            Dim idx As Integer = 22010840
            Do
                ' The save comes before the current number is written, so a file never contains
                ' the number it is named after. After the reopen that number becomes the first
                ' cell of the fresh template.
                If idx Mod 100000 = 0 Then
                    If idx >= 0 Then
                        inHwpCtrl.UtilHwp.SaveAs("A:\문서\test\a\" & idx & ".hwp")
                    End If
                    ' Reopening discards the filled table and resets the cursor to the same start
                    ' cell used at the top, so each saved file holds only its own batch.
                    inHwpCtrl.UtilHwp.Open("A:\문서\test\a.hwp", UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                    inHwpCtrl.UtilHwp.SetPos(2, 0, 0)
                End If

                Dim pos1 As Integer
                Dim pos2 As Integer
                Dim pos3 As Integer

                inHwpCtrl.UtilHwp.GetPos(pos1, pos2, pos3)
                inHwpCtrl.UtilHwp.InsertText(idx & "")
                inHwpCtrl.UtilHwp.SelectPara()
                inHwpCtrl.UtilHwp.setCellBgcolor(idx)
                inHwpCtrl.UtilHwp.Cancel()
                inHwpCtrl.UtilHwp.MoveParaEnd()
                ' A row break follows every number ending in 0. The rows after the first therefore
                ' hold ten numbers each, for example 22010839 down to 22010830, and the last row
                ' of a file may be shorter.
                If idx > 0 And idx Mod 10 = 0 Then
                    inHwpCtrl.UtilHwp.TableAppendRow()
                    inHwpCtrl.UtilHwp.MovePos(104)
                    inHwpCtrl.UtilHwp.MovePos(103)
                Else
                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                End If
                ' When idx reaches 0, the file 0.hwp is saved and the template is reopened before
                ' 0 is written. The loop then ends, so the cell holding 0 is never saved.
                idx = idx - 1
            Loop While idx >= 0
        Catch ex As Exception
            ' Any failure stops the whole run after logging. Batches already saved stay on disk.
            UtilLog.DateLog(ex)
        Finally
            inHwpCtrl.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Creates one related-law HWP per text file found in the department subfolders of a fixed root
    ''' folder. Each department's output goes to root\hwp\&lt;department name&gt;.
    ''' </summary>
    Public Sub makesRelLawDocList()
        Dim path As String = "G:\raldelor\2021 하반기 연관법령카드 업데이트\(211221) 공정위\"
        ' Only the direct subfolders are scanned, and their order from GetDirectories decides the
        ' order of progress steps.
        Dim deptList As String() = IO.Directory.GetDirectories(path)

        ' Every exit from the Try, including an exception, passes through the Finally that closes
        ' this loading window.
        LoadingHelper.NowLoading("연관법령", "연관법령 HWP 문서 생성중.", False, False)
        'Loop MinistryList
        Try
            LoadingHelper.ProgressBarPerformStepFirst(3)
            For deptno As Integer = 0 To deptList.Length - 1
                Dim deptpath As String = deptList(deptno)
                ' Gives a percentage starting at 4. For 5 departments, deptno 2 yields 4 + 200/5 =
                ' 44, and the last one yields 84, so the bar never reaches 104.
                Dim percent As Integer = CInt(4 + ((deptno * 100) / deptList.Length))
                LoadingHelper.ProgressBarPerformStep(percent, "")
                ' FileInfo is used only to take the last path segment of the department folder,
                ' which becomes the output subfolder name.
                Dim di As New System.IO.FileInfo(deptpath)

                For Each inputfile_path As String In IO.Directory.GetFiles(deptpath)
                    ' The name tested here is the department folder's, not the file's. A match
                    ' therefore skips every file in that folder.
                    Dim file_name As String = di.Name
                    If file_name.IndexOf("heet") > 0 Then
                        Continue For
                    End If
                    ' Each file is handled on its own: makesRelLawDoc catches and logs its own
                    ' errors, so one bad file does not stop the loop.
                    Call makesRelLawDoc(path, file_name, inputfile_path)
                Next
            Next

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            LoadingHelper.LoadingClose()

        End Try

    End Sub

    ''' <summary>
    ''' Turns one tab-separated text file into a filled copy of root\sample_rellaw.hwp, saved as
    ''' root\hwp\&lt;dept_name&gt;\&lt;law name&gt;.hwp. It returns early when that output already
    ''' exists, so a rerun only builds missing documents.
    ''' </summary>
    Public Sub makesRelLawDoc(root_path As String, dept_name As String, txt_file_path As String)
        ' Pairs of short ministry names and full names, 16 rows of 2. The loop over Length / 2 - 1
        ' covers indices 0 to 15.
        Dim ministryDic(,) As String = {{"공정위", "공정거래위원회"}, {"공수처", "고위공직자범죄수사처"}, {"과기부", "과학기술정보통신부"}, {"과기정통부", "과학기술정보통신부"},
                                        {"국정원", "국가정보원"}, {"국조실", "국무조정실"}, {"국토부", "국토교통부"}, {"금융위", "금융위원회"},
                                        {"기재부", "기획재정부"}, {"농림부", "농림축산식품부"}, {"농진청", "농촌진흥청"}, {"문광부", "문화체육관광부"},
                                        {"문체부", "문화체육관광부"}, {"식약처", "식품의약품안전처"}, {"해수부", "해양수산부"}, {"행안부", "행정안전부"}}

        Dim inHwpCtrl As New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Dim fdi As New System.IO.FileInfo(txt_file_path)
        ' The law name comes from the file name. For example, "가나법 (행정규칙).txt" becomes "가나법" after
        ' the extension, the marker and doubled spaces are removed.
        Dim law_name As String = fdi.Name

        If law_name.EndsWith(".txt") Then
            law_name = law_name.Replace(".txt", "")
        End If
        If law_name.IndexOf("(행정규칙)") >= 0 Then
            law_name = law_name.Replace("(행정규칙)", "").Trim
        End If
        If law_name.IndexOf("(자치법규)") >= 0 Then
            law_name = law_name.Replace("(자치법규)", "").Trim
        End If

        law_name = TrimDblSpace(law_name)
        Dim hwp_file_path As String
        Try
            hwp_file_path = root_path & "\hwp\" & dept_name
            If IO.Directory.Exists(hwp_file_path) = False Then
                IO.Directory.CreateDirectory(hwp_file_path)
            End If
            ' Exit Sub inside the Try still runs the Finally, so the editor is disposed on this
            ' early return.
            If IO.File.Exists(hwp_file_path & "\" & law_name & ".hwp") Then
                Exit Sub
            End If

            inHwpCtrl.UtilHwp.Open(root_path & "\sample_rellaw.hwp", UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            Dim mais As String
            Dim sogwan_text As String = ""
            mais = ""
            ' The file may start with a contact block followed by the "#$#" separator and then the
            ' data lines. Without the separator the whole text is treated as data lines, and the
            ' contact field is left as in the template.
            UtilFile.ReadFile(txt_file_path, mais)
            If mais.IndexOf("#$#") >= 0 Then
                sogwan_text = NTrim(mais.Substring(0, mais.IndexOf("#$#")), False)
                Dim la As String = ""
                ' Drops blank lines from the contact block and joins the rest with CRLF. If
                ' nothing non-blank remains, the trimmed block is used unchanged.
                For Each line As String In sogwan_text.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    If line.Trim.Length > 0 Then
                        If la.Trim.Length > 0 Then
                            la = la & vbCrLf
                        End If
                        la = la & line
                    End If
                Next
                If la.Trim.Length > 0 Then
                    sogwan_text = la
                End If
                ' The 3 skipped characters are the "#$#" separator itself.
                mais = NTrim(mais.Substring(mais.IndexOf("#$#") + 3), False)

                If ((0 And sogwan_text.IndexOf(")") > 0)) Then
                    Dim re As String = ""
                    Dim tempText As String = sogwan_text
                    Dim uchecker As String = ""
                    Dim ii As Integer = 0
                    Do While tempText.IndexOf(")") > 0
                        If re.Trim.Length > 0 Then
                            re = re & vbCrLf
                        End If
                        re = re & tempText.Substring(0, tempText.IndexOf(")") + 1).Trim
                        tempText = tempText.Substring(tempText.IndexOf(")") + 1).Trim
                        If tempText.Trim.IndexOf(",") = 0 Then
                            tempText = tempText.Substring(tempText.IndexOf(",") + 1).Trim
                        End If
                        If tempText.Trim.Length = 0 Then
                            Exit Do
                        End If
                        If uchecker = tempText Then
                            Exit Do
                        End If
                        If ii > 20 Then
                            Exit Do
                        End If
                        ii = ii + 1

                        uchecker = tempText
                    Loop
                    sogwan_text = re
                    If tempText.Trim.Length > 0 Then
                        sogwan_text = sogwan_text & vbCrLf & tempText
                    End If

                End If

                inHwpCtrl.UtilHwp.FieldInsertText("F_소관및연락처", sogwan_text)
            End If
            ' Both the law-name placeholder and the cursor placement must happen before the row
            ' loop, because every row write starts from where SetPos(8, 0, 0) leaves the cursor.
            inHwpCtrl.UtilHwp.replaceAllText("#law_name#", law_name, True)
            inHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            inHwpCtrl.UtilHwp.SetPos(8, 0, 0)

            ' The first data row fills the row that already exists in the template. title_flag
            ' makes only the following rows append a new row first.
            Dim title_flag As Boolean = True
            ' Each pair of entries in these lists describes one group of rows to merge.
            ' firstTableList holds the cell list number of the group's first cell, and
            ' secondTableList holds how many table rows the group spans.
            Dim firstTableList As New List(Of Integer)
            Dim secondTableList As New List(Of Integer)

            Dim firstTableListMaxRow As Integer = 0
            Dim secondTableListMaxRow As Integer = 0

            ' Cells whose reference ended in "*" are only recorded here during the row loop. They
            ' get their style and link in a second pass after all rows are written.
            Dim linkRowIdxList As New List(Of Integer)
            Dim linkTextList As New List(Of String)

            For Each oriLIneText As String In mais.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                If oriLIneText.Trim.Length > 0 Then
                    Dim rows() As String = oriLIneText.Split(ControlChars.Tab)
                    ' Lines with fewer than five tab-separated fields are ignored, so headers or
                    ' stray lines add no row.
                    If rows.Length >= 5 Then
                        If title_flag = False Then
                            inHwpCtrl.UtilHwp.TableAppendRow()
                            inHwpCtrl.UtilHwp.MovePos(104)
                            inHwpCtrl.UtilHwp.MovePos(103)
                        End If
                        title_flag = False

                        ' The five fields fill the five cells of a row, from left to right:
                        ' document, business, article reference, article detail and ministry.
                        ' "#@#" marks line breaks inside a field and is turned into CRLF, a space
                        ' or nothing depending on the column.
                        Dim dilireabeop_document As String = removeBlank(rows(0).Replace("#@#", ""))
                        Dim sayup As String = rows(1).Replace("#@#", " ")
                        Dim jomun_explain As String = rows(2).Replace("#@#", vbCrLf).Replace("「", "").Replace("」", " ")
                        Dim jomun As String = TrimDblSpace(jomun_explain)
                        Dim hang_desc As String = rows(3).Replace("#@#", vbCrLf)
                        Dim ministry_name As String = rows(4).Replace("#@#", vbCrLf)

                        jomun = replaceAll(jomun, "화재예방ㆍ 소방시설 설치ㆍ유지 및 안전관리에 관한 법률", "화재예방, 소방시설 설치ㆍ유지 및 안전관리에 관한 법률")
                        jomun = replaceAll(jomun, "화재예방, 소방시설 설치ㆍ유지 및 안전관리에 관한 법 제", "화재예방, 소방시설 설치ㆍ유지 및 안전관리에 관한 법률 제")
                        ' 조문 포맷이 메칭되면
                        Dim jomun_reg As String = getFirstMatch(jomun, "\d{0,}조 제\d{0,}")

                        If jomun_reg IsNot Nothing AndAlso jomun_reg.Trim.Length > 0 Then
                            jomun = replaceAll(jomun, jomun_reg, jomun_reg.Replace(" ", ""))
                        End If
                        If jomun.IndexOf("법,") >= 0 Or jomun.IndexOf("령,") >= 0 Or jomun.IndexOf("규칙,") >= 0 Or jomun.IndexOf("동법") >= 0 Or jomun.IndexOf("같은") >= 0 Then
                            Dim linkText As String = ""
                        End If

                        ' Expands short ministry names to full names. Full names already present
                        ' are first parked as "#@#" and then restored, so they are never expanded
                        ' a second time.
                        For mi As Integer = 0 To ministryDic.Length / 2 - 1
                            Dim sori_name As String = ministryDic(mi, 0)
                            If ministry_name.IndexOf(sori_name) >= 0 Then
                                Dim full_name As String = ministryDic(mi, 1)
                                If ministry_name.IndexOf(full_name) >= 0 Then
                                    ministry_name = replaceAll(ministry_name, full_name, "#@#")
                                End If
                                ministry_name = replaceAll(ministry_name, sori_name, full_name)
                                ministry_name = replaceAll(ministry_name, "#@#", full_name)
                            End If
                        Next

                        ' Removes the 「」 brackets again from the text after the replacements
                        ' above, so no bracket reaches the cell or the link parser.
                        jomun_explain = jomun.Replace(" 「", " ").Replace("」 ", " ").Replace("「", " ").Replace("」", " ").Trim
                        jomun = TrimDblSpace(jomun_explain)

                        ' A lone "-" in any field means no value, and it is written as an empty
                        ' cell.
                        If dilireabeop_document = "-" Then
                            dilireabeop_document = ""
                        End If
                        If sayup = "-" Then
                            sayup = ""
                        End If
                        If jomun = "-" Then
                            jomun = ""
                        End If
                        If hang_desc = "-" Then
                            hang_desc = ""
                        End If
                        If ministry_name = "-" Then
                            ministry_name = ""
                        End If

                        If jomun.Trim.EndsWith(",") Then
                            jomun = jomun.Trim.Substring(0, jomun.Trim.Length - 1)
                        End If
                        ' Each line of the article reference becomes its own table row. The detail
                        ' and ministry fields are split per line only when their line counts match
                        ' it.
                        Dim jomunList As List(Of String) = splitContents(jomun, vbCrLf, True)
                        Dim sayupList As List(Of String) = splitContents(hang_desc, vbCrLf, True)
                        Dim ministryList As List(Of String) = splitContents(ministry_name, vbCrLf, True)

                        ' A non-empty document cell starts a new merge group. Before that, the
                        ' previous group is stored, but only when both of its values exceed 1. A
                        ' group that covers a single row is therefore never merged.
                        If dilireabeop_document.Trim.Length > 0 Then
                            If firstTableListMaxRow > 1 And secondTableListMaxRow > 1 Then
                                firstTableList.Add(firstTableListMaxRow)
                                secondTableList.Add(secondTableListMaxRow)
                            End If
                            ' 행 변경 
                            firstTableListMaxRow = inHwpCtrl.UtilHwp.GetList
                            secondTableListMaxRow = jomunList.Count
                        Else
                            ' A row with an empty document cell continues the current group. For
                            ' example, rows with 2 and then 1 article lines give a group span of
                            ' 3.
                            secondTableListMaxRow = secondTableListMaxRow + jomunList.Count
                        End If

                        inHwpCtrl.UtilHwp.InsertText(dilireabeop_document)
                        inHwpCtrl.UtilHwp.MoveTableRightCell()
                        inHwpCtrl.UtilHwp.InsertText(sayup)
                        inHwpCtrl.UtilHwp.MoveTableRightCell()

                        If (jomunList.Count >= 1) Then
                            ' A trailing "*" defers the link: the star is removed and the cell's
                            ' list number and text are saved for the second pass.
                            If jomunList(0).Trim.EndsWith("*") Then
                                jomunList(0) = jomunList(0).Substring(0, jomunList(0).Trim.LastIndexOf("*")).Trim
                                Dim listNo, paraNo, charpos As Integer
                                inHwpCtrl.UtilHwp.GetPos(listNo, paraNo, charpos)
                                linkRowIdxList.Add(listNo)
                                linkTextList.Add(jomunList(0))
                            Else
                                inHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                                setLink(inHwpCtrl, jomunList(0))
                            End If

                            inHwpCtrl.UtilHwp.MoveTableRightCell()

                            ' When there are several article lines, the first line goes into this
                            ' row and each further line gets an appended row.
                            If (jomunList.Count > 1) Then
                                If (jomunList.Count = sayupList.Count) Then
                                    inHwpCtrl.UtilHwp.InsertText(sayupList(0))
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                Else
                                    inHwpCtrl.UtilHwp.InsertText(hang_desc)
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                End If
                                If (jomunList.Count = ministryList.Count) Then
                                    inHwpCtrl.UtilHwp.InsertText(ministryList(0))
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                Else
                                    inHwpCtrl.UtilHwp.InsertText(ministry_name)
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                End If

                                ' Each extra row skips the document and business cells, leaving
                                ' them empty for the later merge, and then fills the last three
                                ' cells.
                                For jid As Integer = 1 To jomunList.Count - 1
                                    inHwpCtrl.UtilHwp.TableAppendRow()
                                    inHwpCtrl.UtilHwp.MovePos(104)
                                    inHwpCtrl.UtilHwp.MovePos(103)
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    If jomunList(jid).Trim.EndsWith("*") Then
                                        jomunList(jid) = jomunList(jid).Substring(0, jomunList(jid).Trim.LastIndexOf("*")).Trim

                                        Dim listNo, paraNo, charpos As Integer
                                        inHwpCtrl.UtilHwp.GetPos(listNo, paraNo, charpos)
                                        linkRowIdxList.Add(listNo)
                                        linkTextList.Add(jomunList(jid))
                                    Else
                                        inHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                                        setLink(inHwpCtrl, jomunList(jid))
                                    End If

                                    inHwpCtrl.UtilHwp.MoveTableRightCell()

                                    If (jomunList.Count = sayupList.Count) Then
                                        inHwpCtrl.UtilHwp.InsertText(sayupList(jid))
                                        inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    Else
                                        inHwpCtrl.UtilHwp.InsertText(hang_desc)
                                        inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    End If

                                    If (jomunList.Count = ministryList.Count) Then
                                        inHwpCtrl.UtilHwp.InsertText(ministryList(jid))
                                        inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    Else
                                        ' In these extra rows the unsplit ministry text is joined
                                        ' with ", ", while the first row keeps its CRLF line
                                        ' breaks.
                                        inHwpCtrl.UtilHwp.InsertText(ministry_name.Replace(vbCrLf, ", "))
                                        inHwpCtrl.UtilHwp.MoveTableRightCell()
                                    End If

                                Next

                            Else
                                ' A single article line takes the detail and ministry fields
                                ' whole.
                                inHwpCtrl.UtilHwp.InsertText(hang_desc)
                                inHwpCtrl.UtilHwp.MoveTableRightCell()
                                inHwpCtrl.UtilHwp.InsertText(ministry_name)
                                inHwpCtrl.UtilHwp.MoveTableRightCell()

                            End If

                        End If

                    End If
                End If

            Next

            ' Second pass for references marked with "*". It jumps to each saved cell, applies
            ' style 4 to the cell block extended with TableColEnd, and then inserts the link at
            ' that cell. The link text list is filled alongside the cell list, so both share
            ' indexes.
            For idx As Integer = 0 To linkRowIdxList.Count - 1

                inHwpCtrl.UtilHwp.SetPos(linkRowIdxList(idx), 0, 0)
                inHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                inHwpCtrl.UtilHwp.TableColEnd()
                inHwpCtrl.UtilHwp.ApplyStyle(4, False)
                inHwpCtrl.UtilHwp.Cancel()
                inHwpCtrl.UtilHwp.SetPos(linkRowIdxList(idx), 0, 0)
                inHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")

                If linkTextList.Count > idx Then
                    setLink(inHwpCtrl, linkTextList(idx))
                End If
            Next


            ' Stores the last open group, which no later document cell closed during the row loop.
            If firstTableListMaxRow > 1 And secondTableListMaxRow > 1 Then
                firstTableList.Add(firstTableListMaxRow)
                secondTableList.Add(secondTableListMaxRow)
            End If


            ' Walks the groups from last to first, so the merges near the end of the table are
            ' done before earlier recorded list numbers are used. For each group it merges the
            ' business cell (list + 1) and the document cell (list), passing the group's row count
            ' minus one. The GetList check skips a merge when SetPos did not land on the requested
            ' cell.
            For i As Integer = firstTableList.Count - 1 To 0 Step -1
                inHwpCtrl.UtilHwp.SetPos(firstTableList(i) + 1, 0, 0)

                If inHwpCtrl.UtilHwp.GetList = firstTableList(i) + 1 And secondTableList.Count > i Then
                    inHwpCtrl.UtilHwp.MergeRows(secondTableList(i) - 1)
                End If

                inHwpCtrl.UtilHwp.SetPos(firstTableList(i), 0, 0)
                If inHwpCtrl.UtilHwp.GetList = firstTableList(i) And secondTableList.Count > i Then
                    inHwpCtrl.UtilHwp.MergeRows(secondTableList(i) - 1)
                End If

            Next
            ' Only reached when every step succeeded. On an error nothing is saved, so a rerun
            ' tries this file again.
            inHwpCtrl.UtilHwp.SaveAs(hwp_file_path & "\" & law_name & ".hwp")

        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' The message box blocks the batch in makesRelLawDocList until it is closed.
            MessageBox.Show("[ERROR] " & txt_file_path)
        Finally
            inHwpCtrl.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Inserts one law reference at the cursor as text with hyperlinks, then removes the underline
    ''' from the paragraph and leaves the cursor at its end. Callers then move on to the next cell.
    ''' The URL path holds the category (법령, 행정규칙 or 자치법규), the base law name and the section part.
    ''' </summary>
    Public Sub setLink(inHwpCtrl As LEHwpEdit, oriLIneText As String)
        Dim tfc As New TextCorrectUtil
        oriLIneText = TextCorrectUtil.updateSpecChars(oriLIneText)

        If oriLIneText.IndexOf("?") >= 0 Then
            oriLIneText = oriLIneText.Replace("?", "ㆍ")
        End If

        ' Placeholder values such as "해당없음", "삭제" and "없음", and empty text, are written as plain
        ' text without a link.
        If oriLIneText.Trim.Length = 0 Or UtilString.removeBlank(oriLIneText) = "해당없음" Or UtilString.removeBlank(oriLIneText) = "삭제" Or UtilString.removeBlank(oriLIneText) = "없음" Then
            inHwpCtrl.UtilHwp.InsertText(oriLIneText.Trim)
            Exit Sub
        End If

        Dim gub As String = "법령"
        Dim text As String = oriLIneText
        Dim text_reg As String

        If text.IndexOf("(행정규칙)") >= 0 Then
            text = text.Replace("(행정규칙)", "").Trim
            gub = "행정규칙"
        End If
        If text.IndexOf("(자치법규)") >= 0 Then
            text = text.Replace("(자치법규)", "").Trim
            gub = "자치법규"
        End If

        Try
            Dim stdDocSecStr As String = ""
            Dim ptext As String = ""

            text_reg = text
            ' Builds a copy without parenthesized parts, used only for pattern matching. For
            ' example, "가법(약칭) 제3조" becomes "가법 제3조". Terms in the Case list stay as part of the
            ' name: they are parked as "#%#" and put back from ptext. The loop only runs while a
            ' "(" exists after position 0 and is followed by a ")".
            Do While text_reg.IndexOf("(") > 0 And text_reg.IndexOf(")") > text_reg.IndexOf("(")
                Dim cutText As String
                cutText = text_reg.Substring(text_reg.IndexOf("(") + 1, text_reg.IndexOf(")") - text_reg.IndexOf("(") - 1)
                Select Case cutText
                    Case "船舶平衡水", "Coated", "PET", "H", "전자학습", "전자스포츠"
                        text_reg = text_reg.Replace("(" & cutText & ")", "#%#")
                        ptext = cutText
                        Continue Do
                    Case Else
                        text_reg = text_reg.Replace("(" & cutText & ")", "")
                End Select
            Loop

            If ptext.Trim.Length > 0 Then
                text_reg = text_reg.Replace("#%#", "(" & ptext & ")")
            End If
            ' Tries the patterns from the highest index down to 0, using only indices 14, 13 and 0
            ' to 4. The first pattern found after a space wins, and its match becomes the section
            ' part.
            For ii As Integer = PatternDefined.INDEX_TEXT_PATTERNS_DESC.Length - 1 To 0 Step -1
                If ii <= 4 Or ii = 13 Or ii = 14 Then
                    Dim reg As String = PatternDefined.INDEX_TEXT_PATTERNS_DESC(ii)
                    stdDocSecStr = getFirstMatch(text_reg, " " & reg)
                    If stdDocSecStr.Trim.Length > 0 Then
                        Exit For
                    End If
                End If
            Next
            Dim isBuchik As Boolean = False
            ' A "제N호 … 부칙 제N" form is handled as an addendum reference, so the section match is
            ' dropped and the link is built in the final Else branch.
            If hasMatches(text_reg, "\s제\d{1,}호\s(.)*\s부칙\s제\d{1,}") Then
                stdDocSecStr = ""
                isBuchik = True
            End If

            If stdDocSecStr IsNot Nothing AndAlso stdDocSecStr.Trim.Length > 0 AndAlso text.Trim.IndexOf(stdDocSecStr) > 0 Then
                ' baseText is everything before the section match, that is, the law name. A
                ' following parenthesis is cut off unless its content is one of the listed terms
                ' or matches the pattern.
                Dim baseText As String = text.Substring(0, text.IndexOf(stdDocSecStr)).Trim

                If baseText.IndexOf("(") > 0 AndAlso baseText.IndexOf("(") < baseText.IndexOf(")") Then
                    Dim fstr As String = baseText.Substring(baseText.IndexOf("(") + 1, baseText.IndexOf(")") - baseText.IndexOf("(") - 1).Trim
                    Select Case fstr
                        Case "船舶平衡水", "Coated", "PET", "H", "전자학습", "전자스포츠"
                        Case Else
                            If Not hasMatches(fstr, "^(a-zA-Z0-9)*$") Then
                                baseText = baseText.Substring(0, baseText.IndexOf("("))
                            End If
                    End Select
                End If

                ' A chapter-level part inside the name becomes the section instead. For example,
                ' with section "제5조" in "가법 제2장 제5조", baseText "가법 제2장" gives the section "제2장"
                ' and the base "가법".
                If hasMatches(baseText, "제\d{1,}[편|장|절|관|조]") Then
                    ' 제 - 편, 장, 절, 관, 조 
                    Dim pstr As String = getFirstMatch(baseText, "제\d{1,}[편|장|절|관|조]")
                    If pstr.Trim.Length > 0 Then
                        stdDocSecStr = pstr.Trim
                        baseText = baseText.Substring(0, baseText.IndexOf(stdDocSecStr)).Trim
                    End If
                End If


                ' Removes the law name from the front of both texts, so the index parser and the
                ' unit lookups below see only the section references.
                If baseText.Trim.Length > 0 AndAlso text.Trim.IndexOf(baseText.Trim) = 0 Then
                    text = text.Replace(baseText, "").Trim
                End If
                If baseText.Trim.Length > 0 AndAlso text_reg.Trim.IndexOf(baseText.Trim) = 0 Then
                    text_reg = text_reg.Replace(baseText, "").Trim
                End If

                ' Only the first two arguments appear in the format. The section or unit is
                ' appended afterwards with "/".
                Dim linkUrl As String = String.Format(ProductData.LINK_LAW_GO_KR & "/{0}/{1}", gub, baseText, stdDocSecStr)

                Dim tempList As New List(Of String)
                Dim tempSpList As New List(Of Integer)

                Dim resList As List(Of String) = IndexParser.getIncludedIndiesList(text_reg, tempList, tempSpList, True, False)

                ' Several references in one cell get one link each. The paragraph is first
                ' replaced with the full original text, and the links are then laid over parts of
                ' it.
                If resList.Count > 1 Then
                    inHwpCtrl.UtilHwp.SelectPara()
                    inHwpCtrl.UtilHwp.InsertText(oriLIneText.Trim)

                    Dim presentVal As String = ""
                    Dim prepresentVal As String = ""

                    Dim pre_idx As Integer = oriLIneText.Length
                    Dim checkText As String = oriLIneText

                    ' Removes items that start with the PTTN_CTXT_INDX_SAME_FORE pattern before
                    ' any link is placed.
                    For idx As Integer = resList.Count - 1 To 0 Step -1
                        If hasMatches(resList(idx), "^(" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE & ")") Then
                            resList.RemoveAt(idx)
                        End If
                    Next

                    ' Works from the last reference to the first. After each link, checkText is
                    ' cut before the linked text, so the earlier references are searched only in
                    ' the text that still precedes it. Consecutive duplicates are skipped.
                    For idx As Integer = resList.Count - 1 To 0 Step -1

                        If idx > 0 AndAlso resList(idx) = resList(idx - 1) Then
                            Continue For
                        End If
                        If resList(idx).Trim.EndsWith(",") Then
                            resList(idx) = resList(idx).Substring(0, resList(idx).LastIndexOf(",")).Trim
                        End If
                        If resList(idx).Trim.EndsWith("(") Then
                            resList(idx) = resList(idx).Substring(0, resList(idx).LastIndexOf("(")).Trim
                        End If
                        Dim std_unit_list As New List(Of String)
                        Dim std_unit_type_list As New List(Of LawPartType)

                        IndexParser.PARSE_ITEM_FROM_ROW(resList(idx), std_unit_list, std_unit_type_list)
                        ' An item other than the first whose unit type code is above 11 and at
                        ' most 18 gets no link of its own. Its text, up to the previous link
                        ' start, is kept in prepresentVal so the next item's link can extend over
                        ' it.
                        If idx > 0 AndAlso std_unit_type_list.Count > 0 AndAlso std_unit_type_list(0) > 11 AndAlso std_unit_type_list(0) <= 18 AndAlso
                            checkText.IndexOf(resList(idx)) > 0 AndAlso pre_idx >= checkText.IndexOf(resList(idx)) Then
                            prepresentVal = checkText.Substring(checkText.IndexOf(resList(idx)), pre_idx - checkText.IndexOf(resList(idx)))
                        Else
                            If std_unit_list.Count > 0 AndAlso text.IndexOf(std_unit_list(0)) >= 0 Then
                                pre_idx = checkText.LastIndexOf(std_unit_list(0))
                                Dim linkTextTemp As String = ""
                                ' The first reference links from the start of the remaining text
                                ' through any pending text from the later items. Every other
                                ' reference links the tail of text from the last occurrence of its
                                ' unit, and text is then shortened to just before that occurrence.
                                If idx = 0 Then
                                    If presentVal.Trim.Length > 0 Then
                                        linkTextTemp = checkText.Substring(0, checkText.IndexOf(presentVal) + presentVal.Length)
                                    ElseIf prepresentVal.Trim.Length > 0 Then
                                        linkTextTemp = checkText.Substring(0, checkText.IndexOf(prepresentVal) + prepresentVal.Length)
                                    Else
                                        linkTextTemp = checkText
                                    End If
                                Else
                                    linkTextTemp = text.Substring(text.LastIndexOf(std_unit_list(0)))
                                    text = text.Substring(0, text.LastIndexOf(std_unit_list(0)))
                                    presentVal = text
                                End If
                                If linkTextTemp.Trim.EndsWith("(") Then
                                    linkTextTemp = linkTextTemp.Substring(0, linkTextTemp.LastIndexOf("(")).Trim
                                End If
                                If checkText.IndexOf(linkTextTemp.Trim) >= 0 Then
                                    inHwpCtrl.UtilHwp.MoveParaBegin()
                                    linkTextTemp = fixLinkIndexDesc(linkTextTemp)
                                    If linkTextTemp.Trim.Length > 0 Then
                                        Dim paraNo, listNo, charpos As Integer
                                        inHwpCtrl.UtilHwp.GetPos(paraNo, listNo, charpos)
                                        ' The cursor goes to the start of the paragraph for the
                                        ' first reference. Otherwise it goes to the last position
                                        ' of the link text in checkText, but only when that text
                                        ' starts before pre_idx.
                                        If idx = 0 Then
                                            inHwpCtrl.UtilHwp.SetPos(paraNo, listNo, 0)
                                        Else
                                            If checkText.IndexOf(linkTextTemp.Trim) >= 0 AndAlso checkText.IndexOf(linkTextTemp.Trim) < pre_idx Then
                                                inHwpCtrl.UtilHwp.SetPos(paraNo, listNo, checkText.LastIndexOf(linkTextTemp.Trim))
                                            End If
                                        End If

                                        ' Units starting with "별" or "서식" (annexes and forms) use
                                        ' the 별표서식 URL form, which lists the base name and unit in
                                        ' parentheses.
                                        If std_unit_list(0).Trim.IndexOf("별") = 0 Or std_unit_list(0).Trim.IndexOf("서식") = 0 Then
                                            inHwpCtrl.UtilHwp.setHyperLink(linkTextTemp.Trim, String.Format(ProductData.LINK_LAW_GO_KR & "/{0}별표서식/({1},{2})", gub, baseText.Trim, std_unit_list(0)), 1, True, False)
                                        Else
                                            inHwpCtrl.UtilHwp.setHyperLink(linkTextTemp.Trim, linkUrl & "/" & std_unit_list(0), 1, False, False)
                                        End If
                                        inHwpCtrl.UtilHwp.SetPos(paraNo, listNo, 0)
                                    End If
                                    checkText = checkText.Substring(0, checkText.LastIndexOf(linkTextTemp.Trim))
                                End If
                            End If
                            prepresentVal = ""
                        End If
                    Next

                Else
                    ' A single reference gets one inline link over the whole cleaned text, with
                    ' the section part appended to the URL.
                    Dim linkText As String = fixLinkIndexDesc(oriLIneText.Trim)
                    If linkText.Trim.Length > 0 Then
                        If stdDocSecStr.Trim.IndexOf("별") = 0 Or stdDocSecStr.Trim.IndexOf("서식") = 0 Then
                            inHwpCtrl.UtilHwp.setHyperlinkInline(linkText.Trim, String.Format(ProductData.LINK_LAW_GO_KR & "/{0}별표서식/({1},{2})", gub, baseText.Trim, stdDocSecStr), 1)
                        Else
                            inHwpCtrl.UtilHwp.setHyperlinkInline(linkText.Trim, linkUrl & "/" & stdDocSecStr, 1)
                        End If

                    End If

                End If
            Else
                If oriLIneText.Trim.Length > 0 Then
                    If isBuchik Then
                        ' For an addendum, the law name between the "제N호" part and "부칙" is linked
                        ' as "<name>/부칙(<number>)", where the number is taken from that "제N호"
                        ' part.
                        Dim bucikstr As String = getFirstMatch(oriLIneText, "\s제\d{1,}호")
                        If oriLIneText.IndexOf(bucikstr) > 0 Then
                            Dim optext As String = oriLIneText.Substring(oriLIneText.IndexOf(bucikstr) + bucikstr.Length)
                            optext = optext.Substring(0, optext.IndexOf("부칙")).Trim
                            text = optext & "/부칙(" & getMatchFirstDigit(bucikstr) & ")"
                        End If

                    ElseIf text.IndexOf("(") > 0 AndAlso text.IndexOf("(") < text.IndexOf(")") Then

                        Dim fstr As String = text.Substring(text.IndexOf("(") + 1, text.IndexOf(")") - text.IndexOf("(") - 1).Trim

                        ' A parenthesis that holds anything other than letters or digits is cut
                        ' from the linked name, while names like "…(H)" keep their parenthesis.
                        If Not hasMatches(fstr, "^[a-zA-Z0-9]*$") Then
                            ' 영문 숫자가 아니라면 
                            ' 숫자가 같이 있는 법명 체크
                            text = text.Substring(0, text.IndexOf("(")).Trim
                        End If
                    End If

                    Dim linkText As String = fixLinkIndexDesc(oriLIneText.Trim)
                    If linkText.Trim.Length > 0 Then
                        inHwpCtrl.UtilHwp.setHyperlinkInline(linkText.Trim, String.Format(ProductData.LINK_LAW_GO_KR & "/{0}/{1}", gub, text.Trim), 1)
                    End If
                End If
            End If

            ' Runs on every path without an exception: the whole paragraph is selected and its
            ' underline removed, and the cursor ends at the paragraph end where callers expect it.
            inHwpCtrl.UtilHwp.MoveParaBegin()
            inHwpCtrl.UtilHwp.SelectPara()
            inHwpCtrl.UtilHwp.setUnderLine(False, "", False)
            inHwpCtrl.UtilHwp.MoveParaEnd()

        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' Errors are logged and shown, but not rethrown. The calling row loop then continues
            ' with the next cell, whatever text was already inserted.
            MessageBox.Show("[ERROR] to Link : " & oriLIneText)
        End Try
    End Sub
    ''' <summary>
    ''' Removes at most one trailing connector of each kind, in a fixed order: first ",", "ㆍ" or
    ''' "~"; then " 및", "부터", "까지" or "내지"; then " 또는". For example, "제3조 및," becomes "제3조" and
    ''' "제3조부터" becomes "제3조". When nothing matches, the input is returned untrimmed, which is why
    ''' callers trim the result.
    ''' </summary>
    Public Function fixLinkIndexDesc(requestText As String) As String

        If requestText.Trim.EndsWith(",") OrElse requestText.Trim.EndsWith("ㆍ") OrElse requestText.Trim.EndsWith("~") Then
            requestText = requestText.Trim.Substring(0, requestText.Trim.Length - 1).Trim
        End If
        If requestText.Trim.EndsWith(" 및") OrElse requestText.Trim.EndsWith("부터") OrElse requestText.Trim.EndsWith("까지") OrElse requestText.Trim.EndsWith("내지") Then
            ' Cuts 2 characters, so " 및" loses its space together with the word, while "부터", "까지"
            ' and "내지" lose exactly their two letters.
            requestText = requestText.Trim.Substring(0, requestText.Trim.Length - 2).Trim
        End If
        If requestText.Trim.EndsWith(" 또는") Then
            ' Cuts 3 characters: the space and the two letters of "또는".
            requestText = requestText.Trim.Substring(0, requestText.Trim.Length - 3).Trim
        End If

        Return requestText
    End Function
End Class
