' Builds and reads back the HWP comparison tables of a revision. makesCompareTableDocs fills a
' 신구조문대비표 template row by row. For each RevCompInfo, insertUnderlinedText types the current text
' into the left cell. getUnderlinePos then searches that cell for the text's fragments and records
' their caret positions in a "|"-separated posStr. setRevCont types the revised text into the
' right cell, turning dash-tagged spans into runs of "-" that stop at those positions.
' appendObjectData copies embedded objects into either cell. makesEmpCompareTables builds a staff
' table from EmpCompInfo rows. setOrgTable walks an existing comparison table and rebuilds
' RevCompInfo entries from its underlines. The methods share only the tag strings and the caret of
' the LEHwpEdit they are given, so their call order fixes where text lands.
Imports System.Threading
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

''' <summary>
''' Holds no per-instance state: makesCompareTableDocs, setRevCont and appendObjectData are instance
''' members, and every other member is Shared.
''' </summary>
Public Class HwpRevisedCompareTable

    ''' <summary>
    ''' Row 2 of REV_MARKTAG_PAIR holds the underline tags, with column 0 opening and column 1
    ''' closing. setRevCont and getUnderlinePos read the same array cells directly instead of these
    ''' fields.
    ''' </summary>
    Private Shared UnderOpenTag As String = RevisionResouce.REV_MARKTAG_PAIR(2, 0)
    Private Shared UnderCloseTag As String = RevisionResouce.REV_MARKTAG_PAIR(2, 1)

    ''' <summary>
    ''' Row 1 holds the tags whose spans setRevCont renders as a run of "-" characters instead of
    ''' their text.
    ''' </summary>
    Private Shared DashOpenTag As String = RevisionResouce.REV_MARKTAG_PAIR(1, 0)
    Private Shared DashCloseTag As String = RevisionResouce.REV_MARKTAG_PAIR(1, 1)

    Private Shared Property danseoStr As String

    ''' <summary>
    ''' Builds the 신구조문대비표 of revCoreData.m_body_ctxt_data.RevisionCompareList on the table
    ''' template: one row per entry, the current text on the left with its changed words underlined,
    ''' the revised text on the right (setRevCont: new words underlined, unchanged runs as dashes
    ''' placed by getUnderlinePos). Tables, images and formulas of entries without differences are
    ''' copied from currHwpData and revvHwpData when given. A batch run appends the table to
    ''' prevTableData. With no entries, compareHwpData comes back unchanged; so it does on a run of the 부칙 view, which hands in
    ''' the body's table (020 ADProcess) and writes the result back there (020 ProcessManager.DataEtc): the 대비표 stays the body's.
    ''' </summary>
    Public Function makesCompareTableDocs(ByVal revCoreData As RevCoreData, ByVal isBatch As Boolean, ByVal prevTableData As String, _
                                          Optional ByVal compareHwpData As String = "", Optional ByVal currHwpData As String = "", _
                                          Optional ByVal revvHwpData As String = "") As String
        ' compareList stays Nothing when revCoreData or its body is missing. OrElse on the next
        ' line then returns before m_view_type is ever read, so a Nothing revCoreData cannot throw
        ' there.
        Dim compareList As List(Of RevCompInfo) = Nothing
        If revCoreData IsNot Nothing AndAlso revCoreData.m_body_ctxt_data IsNot Nothing Then
            compareList = revCoreData.m_body_ctxt_data.RevisionCompareList
        End If
        If compareList Is Nothing OrElse compareList.Count = 0 OrElse revCoreData.m_view_type = LawViewType.AD Then Return compareHwpData

        ' tableCtrl is always created, but the two source editors exist only when their data is
        ' non-empty. With no source data, appendObjectData is skipped for that side. The Finally
        ' block disposes whichever editors were made, also when an exception escapes.
        Dim tableCtrl As New LEHwpEdit
        Dim currCtrl As LEHwpEdit = Nothing
        Dim revvCtrl As LEHwpEdit = Nothing
        Try
            If Not String.IsNullOrEmpty(currHwpData) Then
                currCtrl = New LEHwpEdit
                currCtrl.UtilHwp.SetData(currHwpData, False)
            End If
            If Not String.IsNullOrEmpty(revvHwpData) Then
                revvCtrl = New LEHwpEdit
                revvCtrl.UtilHwp.SetData(revvHwpData, False)
            End If

            tableCtrl.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TBL_02), True)
            ' The caret goes from the header cell down into the template's first row.
            tableCtrl.UtilHwp.MoveToBegin()
            ' Cancel runs between the search and the move, so MoveDown starts from the found
            ' header text rather than from a search state.
            tableCtrl.UtilHwp.findText("개   정   안")
            tableCtrl.UtilHwp.HwpRun("Cancel")
            tableCtrl.UtilHwp.MoveDown()
            tableCtrl.UtilHwp.TableColBegin()

            For count As Integer = 0 To compareList.Count - 1
                Dim info As RevCompInfo = compareList(count)
                Dim cellList, cellPara, cellPos As Integer
                ' The start of the left cell is saved because insertUnderlinedText and
                ' appendObjectData leave the caret at the end of what they typed. getUnderlinePos
                ' must search from the start of the cell.
                tableCtrl.UtilHwp.GetPos(cellList, cellPara, cellPos)

                ' If(…, "") turns a Nothing text into an empty one, so the Split inside
                ' insertUnderlinedText does not throw and an empty cell is left.
                insertUnderlinedText(tableCtrl, If(info.m_curr_cont, ""))
                If currCtrl IsNot Nothing Then appendObjectData(currCtrl, tableCtrl, info.m_curr_law_list)

                Dim posStr As String = ""
                tableCtrl.UtilHwp.SetPos(cellList, cellPara, cellPos)
                ' posStr comes back as "a,b,c|a,b,c…" triples, one per fragment found in the left
                ' cell. getUnderlinePos restores the caret to where it found it, so the cell start
                ' set above is unchanged.
                getUnderlinePos(tableCtrl, info, posStr)

                ' The right neighbour is the revised column of the same row. setRevCont compares
                ' its caret against the positions measured in the left cell, so the dash runs end
                ' level with the fragments beside them.
                tableCtrl.UtilHwp.MoveTableRightCell()
                setRevCont(tableCtrl, If(info.m_revv_cont, ""), posStr)
                If revvCtrl IsNot Nothing Then appendObjectData(revvCtrl, tableCtrl, info.m_revv_law_list)

                ' A row is appended only between entries, so the table ends without an empty row.
                ' TableColBegin brings the caret back to the left column of the new row.
                If count < compareList.Count - 1 Then
                    tableCtrl.UtilHwp.TableAppendRow()
                    tableCtrl.UtilHwp.TableColBegin()
                End If
            Next

            ' The new table is serialised before tableCtrl is reloaded with other data for the
            ' merges below.
            Dim tableData As String = tableCtrl.UtilHwp.GetData(False)
            ' The 신ㆍ구정원대비표 that a run of the 별표 view put after the table handed in (020 ATProcess, whose
            ' removeEmpOrgTables takes it from the line above its title to the end) stays after the new table.
            If Not String.IsNullOrEmpty(compareHwpData) AndAlso UtilHwpCtrl.getHwpText(compareHwpData).Contains("구정원대비표") Then
                ' The handed-in document is loaded into the same editor, because the new table
                ' already lives in tableData.
                tableCtrl.UtilHwp.SetData(compareHwpData, False)
                tableCtrl.UtilHwp.MoveToBegin()
                tableCtrl.UtilHwp.findText("구정원대비표", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                Dim titleList, titlePara, titlePos As Integer
                tableCtrl.UtilHwp.GetPos(titleList, titlePara, titlePos)
                ' Paragraphs 0 through titlePara - 2 are deleted, so only the line above the title
                ' and what follows remain. For example, a title in paragraph 5 deletes paragraphs
                ' 0–3 and keeps 4. A title in paragraph 0 or 1 deletes nothing.
                If titlePara > 1 Then
                    tableCtrl.UtilHwp.SelectBlock(0, titlePara - 2)
                    tableCtrl.UtilHwp.Delete()
                End If
                ' The kept remainder is saved. The new table is then reloaded and the remainder is
                ' inserted at its end, giving new table first and staff tables after.
                Dim staffTables As String = tableCtrl.UtilHwp.GetData(False)
                tableCtrl.UtilHwp.SetData(tableData, False)
                tableCtrl.UtilHwp.MoveToEnd()
                tableCtrl.UtilHwp.InsertHWPFileData(staffTables)
                tableData = tableCtrl.UtilHwp.GetData(False)
            End If
            ' In a batch, the result goes after everything built so far. With an empty
            ' prevTableData, the result is just this table.
            If isBatch AndAlso Not String.IsNullOrEmpty(prevTableData) Then
                tableCtrl.UtilHwp.SetData(prevTableData, False)
                tableCtrl.UtilHwp.MoveToEnd()
                tableCtrl.UtilHwp.InsertHWPFileData(tableData)
                tableData = tableCtrl.UtilHwp.GetData(False)
            End If
            Return tableData
        Finally
            tableCtrl.Dispose()
            If currCtrl IsNot Nothing Then currCtrl.Dispose()
            If revvCtrl IsNot Nothing Then revvCtrl.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Types text at the caret with the spans between the underline tags underlined; the other
    ''' revision tags are dropped.
    ''' </summary>
    Private Shared Sub insertUnderlinedText(ByVal hwpCtrl As LEHwpEdit, ByVal text As String)
        ' Splitting on the open tag leaves the text before any open tag in piece 0, which is
        ' therefore always plain. Each later piece begins with underlined text up to its first
        ' close tag. For example, "x" + open + "ab" + close + "y" splits into "x" and "ab" + close
        ' + "y": "x" is typed plain, then "ab" underlined, then "y" plain.
        Dim pieces As String() = text.Split(New String() {UnderOpenTag}, StringSplitOptions.None)
        For i As Integer = 0 To pieces.Length - 1
            Dim underlined As String = ""
            Dim plain As String = pieces(i)
            ' A later piece without a close tag is typed plain in full. Piece 0 is never treated
            ' as underlined, even if it holds a stray close tag.
            If i > 0 AndAlso plain.Contains(UnderCloseTag) Then
                underlined = plain.Substring(0, plain.IndexOf(UnderCloseTag))
                plain = plain.Substring(plain.IndexOf(UnderCloseTag) + UnderCloseTag.Length)
            End If
            If underlined.Length > 0 Then
                ' Underline is switched off right after the span, so the plain remainder and the
                ' next cell do not inherit it.
                hwpCtrl.UtilHwp.setUnderLine(True, "", False)
                hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(underlined))
                hwpCtrl.UtilHwp.setUnderLine(False, "", False)
            End If
            If plain.Length > 0 Then hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(plain))
        Next
    End Sub

    ''' <summary>
    ''' Types revised text at the caret by consuming idxCont from the front until only whitespace is
    ''' left. Plain runs are typed as they are, and underline-tagged runs are underlined, except a
    ''' lone ".". A dash-tagged run is never typed; instead "-" is typed until the caret reaches the
    ''' next position taken from posStr. idxPara indexes posArr and advances once per dash span and
    ''' in some underline and "." cases, consuming positions in the order getUnderlinePos recorded
    ''' them.
    ''' </summary>
    Public Sub setRevCont(hwpCtrl As LEHwpEdit, sOriginalTxt As String, posStr As String)
        Dim textStr As String = "", textFullPos As String = "", idxPara As Integer = 0
        Dim dashLength As Integer = 0
        Dim keyList, keyPara, startPara, indexPosEnd, curPara, curLine, curPos As Integer
        Dim char_shape As Short
        hwpCtrl.UtilHwp.MoveParaBegin()
        Dim paraFirst As Integer = 0
        ' KeyIndicator's third, fifth and sixth outputs are the values compared here against each
        ' posStr triple. These are the same slots getUnderlinePos stores as list, line and
        ' position.
        hwpCtrl.UtilHwp.KeyIndicator(keyList, keyPara, startPara, indexPosEnd, curLine, curPos, char_shape, textFullPos)

        Dim idxList, pstList As Integer
        Dim indexNo As Integer
        Dim indexLine, indexPosStart As String
        Dim idxCont As String = sOriginalTxt
        Dim preTxt As String = ""
        Dim start_flr As Boolean = False
        Dim isEndTable As Boolean = False
        Dim preTxtType As RevMartType = 0

        Try
            ' A text starting with an underlined span gets a dummy "0,0,0" slot in front. That
            ' span can advance idxPara before any dash span runs, and the dummy keeps the first
            ' real position for the first dash span. For example, "3,1,10|3,2,4" becomes
            ' "0,0,0|3,1,10|3,2,4"; the leading span moves idxPara to 1, and the dash span reads
            ' "3,1,10".
            If sOriginalTxt.Trim.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) = 0 Then posStr = "0,0,0|" & posStr

            Dim posArr As String() = Split(posStr, "|")


            Do While (idxCont.Trim.Length > 0)
                ' A dash open tag directly followed by an underline open tag is stripped, so the
                ' span is handled by the underline branch.
                If idxCont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(1, 0) & RevisionResouce.REV_MARKTAG_PAIR(2, 0)) Then
                    idxCont = UtilString.ReplaceFirst(idxCont, RevisionResouce.REV_MARKTAG_PAIR(1, 0), "", 0)
                End If

                ' An open tag immediately followed by its own close tag marks nothing, and the
                ' pair is skipped without typing or consuming a position.
                If idxCont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(2, 0) & RevisionResouce.REV_MARKTAG_PAIR(2, 1)) Then
                    idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) + RevisionResouce.REV_MARKTAG_PAIR(2, 1).Length, idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) + RevisionResouce.REV_MARKTAG_PAIR(2, 1).Length))
                ElseIf idxCont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(1, 0) & RevisionResouce.REV_MARKTAG_PAIR(1, 1)) Then
                    idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 1)) + RevisionResouce.REV_MARKTAG_PAIR(1, 1).Length, idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 1)) + RevisionResouce.REV_MARKTAG_PAIR(1, 1).Length))
                ElseIf idxCont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) Then
                    textStr = ""
                    start_flr = True

                    pstList = 0
                    paraFirst = 0
                    idxList = 0

                    ' With no positions at all, the loop ends here and the rest of idxCont is left
                    ' untyped.
                    If posStr.Trim.Length = 0 Then Exit Do

                    ' Once the positions run out or the next one is empty, the method returns and
                    ' the remaining text is not typed.
                    If posArr.Length <= idxPara Then
                        Exit Sub
                    ElseIf posArr(idxPara).Length = 0 Then
                        Exit Sub
                    Else
                        ' Val gives 0 for a non-numeric part, so a malformed triple yields a
                        ' target of 0,0,0, which the caret has already passed.
                        Dim iPosArr() As String = Split(posArr(idxPara), ",")
                        indexNo = UtilString.toInt(Val(iPosArr(0)))
                        indexLine = UtilString.toInt(Val(iPosArr(1)))
                        indexPosStart = UtilString.toInt(Val(iPosArr(2)))
                    End If

                    If idxPara = 0 And posArr.Length > idxPara + 1 Then

                        hwpCtrl.UtilHwp.KeyIndicator(keyList, keyPara, curPara, indexPosEnd, curLine, curPos, char_shape, textFullPos)
                        If curPara > indexNo Or (curPara = indexNo And curLine > indexLine) Or (curPara = indexNo And curLine = indexLine And curPos > indexPosStart) Then

                            Dim iPosArr() As String = Split(posArr(idxPara), ",")
                            indexNo = UtilString.toInt(Val(iPosArr(0)))
                            indexLine = UtilString.toInt(Val(iPosArr(1))) + dashLength
                            indexPosStart = UtilString.toInt(Val(iPosArr(2)))

                        End If
                    End If

                    For ii As Integer = 0 To idxCont.Length + 1000

                        hwpCtrl.UtilHwp.KeyIndicator(keyList, keyPara, curPara, indexPosEnd, curLine, curPos, char_shape, textFullPos)
                        ' The caret has reached the target when it is on a later paragraph, a
                        ' later line of the same paragraph, or the same line at column
                        ' indexPosStart - 1 or beyond.
                        If curPara > indexNo Or (curPara = indexNo And curLine > indexLine) Or (curPara = indexNo And curLine = indexLine And curPos >= (indexPosStart - 1)) Then

                            If ii = 0 Then
                                hwpCtrl.UtilHwp.InsertText("-")
                                hwpCtrl.UtilHwp.InsertText("-")
                                dashLength += 1
                                indexLine += 1
                                Continue For
                            ElseIf ii = 1 Then
                                hwpCtrl.UtilHwp.InsertText("-")
                            End If

                            Dim orgStr As String = UtilString.removeCompareTag(sOriginalTxt).Trim
                            ' For the last position, with an original text over 10 characters and
                            ' the target reached within two passes, a second run fills a wrapped
                            ' line. Dashes keep going while the caret is on a later line. The run
                            ' stops the first time it is at or before column indexPosStart - 1
                            ' there.
                            If ii <= 1 And posArr.Length = idxPara + 1 And orgStr.Length > 10 Then
                                Dim StartChk As Boolean = False
                                For ii2 As Integer = 0 To idxCont.Length + 1000

                                    hwpCtrl.UtilHwp.KeyIndicator(keyList, keyPara, curPara, indexPosEnd, curLine, curPos, char_shape, textFullPos)

                                    If StartChk Then
                                        If curPos <= (indexPosStart - 1) Then
                                            Exit For
                                        Else
                                            GoTo D3
                                        End If
                                    End If

                                    If curPos > (indexPosStart - 1) AndAlso (curPara > indexNo Or curPara = indexNo And curLine > indexLine) Then
                                        StartChk = True
                                    ElseIf curPos <= (indexPosStart - 1) AndAlso (curPara > indexNo Or curPara = indexNo And curLine > indexLine) Then
                                        Exit For
                                    End If
D3:
                                    hwpCtrl.UtilHwp.InsertText("-")
                                Next
                            End If
                            Exit For
                        End If
                        hwpCtrl.UtilHwp.InsertText("-")
                    Next
                    hwpCtrl.UtilHwp.KeyIndicator(keyList, keyPara, curPara, indexPosEnd, curLine, curPos, char_shape, textFullPos)
                    If curPos <= 7 Then
                        hwpCtrl.UtilHwp.InsertText("-")
                    End If

                    ' The whole dash span, up to and including its close tag, is dropped; only the
                    ' dashes stand for it. idxPara then points the next dash span at the next
                    ' triple.
                    idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 1)) + RevisionResouce.REV_MARKTAG_PAIR(1, 1).Length, idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 1)) + RevisionResouce.REV_MARKTAG_PAIR(1, 1).Length))
                    idxPara += 1
                    preTxtType = RevMartType.삭제
                ElseIf idxCont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) Then
                    textStr = ""
                    ' An underlined span also consumes a slot when no dash span is pending and the
                    ' previous run was none, plain or new text. The preceding plain text must also
                    ' not be a lone "."; after such a ".", no slot is taken.
                    If (Not start_flr) And (preTxtType = RevMartType.None Or preTxtType = RevMartType.문자열 Or preTxtType = RevMartType.신설) And (preTxt.Trim.Length = 0 Or (Not preTxt.Trim.Equals("."))) Then
                        idxPara = idxPara + 1
                    End If
                    If idxCont.Contains(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) Then
                        textStr = idxCont.Substring(0, idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) + RevisionResouce.REV_MARKTAG_PAIR(2, 1).Length)
                        textStr = textStr.Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "")
                        ' A span holding only "." is typed without underline, so a closing full
                        ' stop is not marked as new.
                        If textStr.Trim.Equals(".") Then
                            hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                        Else
                            hwpCtrl.UtilHwp.setUnderLine(True, "", False)
                            hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                            hwpCtrl.UtilHwp.setUnderLine(False, "", False)
                        End If
                    End If
                    idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) + RevisionResouce.REV_MARKTAG_PAIR(2, 1).Length, idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) + RevisionResouce.REV_MARKTAG_PAIR(2, 1).Length))

                    preTxtType = RevMartType.신설
                    isEndTable = True
                Else


                    ' Underline is cleared before plain text. Text up to whichever open tag comes
                    ' first is typed, and that tag is left at the front for the next pass. For
                    ' example, "ab" + dash-open + … types "ab" and leaves the dash span.
                    hwpCtrl.UtilHwp.setUnderLine(False, "", False)
                    If idxCont.Contains(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) And idxCont.Contains(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) Then
                        If idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) < idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) Then
                            textStr = idxCont.Substring(0, idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)))
                            hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                            idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)), idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0))))
                        Else
                            textStr = idxCont.Substring(0, idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)))
                            hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                            idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)), idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0))))
                        End If
                    ElseIf idxCont.Contains(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) Then
                        textStr = idxCont.Substring(0, idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)))
                        hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                        idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)), idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0))))
                    ElseIf idxCont.Contains(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) Then
                        textStr = idxCont.Substring(0, idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)))
                        hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(textStr))
                        idxCont = idxCont.Substring(idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)), idxCont.Length - (idxCont.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0))))
                    Else
                        ' With no tags left, the rest is typed in one go, and the empty idxCont
                        ' ends the loop.
                        hwpCtrl.UtilHwp.InsertText(UtilString.removeCompareTag(idxCont))
                        idxCont = ""
                    End If

                    ' A lone "." after new text, in a paragraph already over five characters long,
                    ' consumes a slot. This matches the "." fragment getUnderlinePos skips when it
                    ' is not the last.
                    If textStr.Trim.Equals(".") AndAlso hwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 5 AndAlso preTxtType = RevMartType.신설 Then
                        idxPara = idxPara + 1
                    End If
                    ' Non-empty plain text clears start_flr and marks the last run as plain, which
                    ' lets the next underlined span consume a slot again.
                    If textStr.Trim.Length > 0 Or (idxPara > 0 And preTxtType = RevMartType.신설) Then
                        start_flr = False
                        preTxtType = RevMartType.문자열
                    End If
                    preTxt = textStr
                End If
            Loop
        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            ' Thread interruption and abort are caught silently above, leaving whatever was typed
            ' so far. Any other exception is logged and rethrown.
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Walks the LawPart tree and copies embedded objects of unchanged parts from the source editor
    ''' into the comparison cell. A part is copied when it has no difference entries of its own, its
    ''' m_conn_lawi is absent or lists none, and its type is table, formula, image or cell. Its
    ''' paragraph in the source must also contain an object. A copied part's children are not
    ''' visited; every other part falls through to its children.
    ''' </summary>
    Public Sub appendObjectData(bodyHwpCtrl As LEHwpEdit, compareHwpCtrl As LEHwpEdit, childPartList As List(Of LawPart))
        For Each oPart As LawPart In childPartList
            If (oPart.m_diff_prop_list Is Nothing) OrElse (oPart.m_diff_prop_list.Count = 0) Then
                If oPart.m_conn_lawi IsNot Nothing Then
                    If oPart.m_conn_lawi.m_diff_prop_list Is Nothing Then

                    ElseIf oPart.m_conn_lawi.m_diff_prop_list.Count <> 0 Then

                        ' A connected part with differences sends this part straight to its
                        ' children, skipping the object copy.
                        GoTo D3
                    End If
                End If
                If oPart.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse oPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode OrElse oPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode OrElse oPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then

                    ' Position 0 is the start of the part's paragraph. m_pos_list and m_pos_para
                    ' must therefore refer to the document loaded into bodyHwpCtrl.
                    bodyHwpCtrl.UtilHwp.SetPos(oPart.m_pos_list, oPart.m_pos_para, 0)

                    If bodyHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                        ' The whole paragraph is moved through the editor's Copy and Paste, so the
                        ' object keeps its formatting.
                        bodyHwpCtrl.UtilHwp.SelectPara()
                        bodyHwpCtrl.UtilHwp.Copy()

                        ' A line break is typed first when the cell's current paragraph already
                        ' holds text or an object, so the pasted object starts its own paragraph.
                        If compareHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse compareHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                            compareHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        End If

                        compareHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                        compareHwpCtrl.UtilHwp.Paste()
                        Continue For
                    End If
                End If
            End If
D3:
            If oPart.m_child_list IsNot Nothing AndAlso oPart.m_child_list.Count > 0 Then
                appendObjectData(bodyHwpCtrl, compareHwpCtrl, oPart.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the non-blank underlined spans of a text, in order. Each piece after splitting on
    ''' the open tag yields its text before the first close tag, but only when that tag is not at
    ''' index 0. For example, "x" + open + "ab" + close + "y" + open + close + "z" gives pieces "x",
    ''' "ab"+close+"y" and close+"z", and the result is only "ab". Piece 0 yields text only if it
    ''' holds a stray close tag.
    ''' </summary>
    Public Shared Function GetTableNowContList(ByVal sLineCont As String) As List(Of String)

        Dim revMarkContList As New List(Of String)
        Dim revMarkSplit As String() = New String() {UnderOpenTag}
        Dim openMarkSplitData As String() = sLineCont.Split(revMarkSplit, StringSplitOptions.None)

        For Each openMarkData As String In openMarkSplitData
            Dim openMarkTempData As String = openMarkData.TrimEnd()
            If openMarkTempData.Trim <> "" Then
                Dim sIndex As Integer = openMarkTempData.IndexOf(UnderCloseTag)

                If sIndex > 0 Then
                    Dim sTemp As String = openMarkTempData.Substring(0, sIndex)
                    If sTemp.Trim <> "" Then revMarkContList.Add(sTemp)
                End If
            End If
        Next

        Return revMarkContList
    End Function

    ''' <summary>
    ''' Breaks the current text into fragments and searches for each one from the caret. For each
    ''' fragment found, it appends to posStr the caret's list, line and position minus one.
    ''' setRevCont uses these values as the ends of its dash runs. The caret is restored at the end,
    ''' and a fragment that is not found adds nothing.
    ''' </summary>
    Public Shared Sub getUnderlinePos(hwpCtrl As LEHwpEdit, compareInfo As RevCompInfo, ByRef posStr As String)
        Dim para As Integer
        Dim pos_lineNo, pos_colNo, pos_end As Double
        Dim langth, find_list, find_para, find_pos As Integer
        Dim idxType As LawPart
        Dim curr_char_shape As Short
        Dim start_pos, curr_list_cnt, pos_listNo, pos_paraNo As Integer
        Dim contPrtIdx As Integer
        Dim sCont As String
        Dim saveIdx As String = ""
        Dim foreTrim, idxFore, idxTrim, idxTail As String
        Dim addAfter As Boolean
        Dim global_list_cnt As Integer = 1
        idxFore = UtilString.splitForeTailText(compareInfo.m_curr_cont, True)
        idxTail = UtilString.splitForeTailText(compareInfo.m_curr_cont, False)

        ' When the tail is only a close tag, that tag is moved onto the fore part, so the fore
        ' part's last span is closed and the tail is empty.
        If idxTail.Trim = RevisionResouce.REV_MARKTAG_PAIR(2, 1) Then
            idxTail = ""
            idxFore &= RevisionResouce.REV_MARKTAG_PAIR(2, 1)
        End If

        With hwpCtrl.UtilHwp
            ' The caret is saved here and restored at the end, so the caller's position survives
            ' all the searches.
            .GetPos(pos_lineNo, pos_colNo, pos_end)
        End With

        posStr = ""
        foreTrim = ""
        idxTrim = ""

        If (compareInfo.m_curr_law_list IsNot Nothing) AndAlso (compareInfo.m_curr_law_list.Count > 0) AndAlso DiffUtils.hasDiffType(compareInfo.m_curr_law_list(0), LawRevPartType.합쳐짐) Then
            idxType = compareInfo.m_curr_law_list(0)
        End If
        ' A trailing "." is cut off the fore part and kept as its own fragment after the fore
        ' pieces. For example, "abc. " leaves "abc" and ". ". The tail is handled the same way,
        ' with its "." fragment added last.
        If idxFore.Trim.EndsWith(".") Then
            foreTrim = idxFore.Substring(idxFore.LastIndexOf("."), idxFore.Length - idxFore.LastIndexOf("."))
            idxFore = idxFore.Substring(0, idxFore.LastIndexOf("."))
        End If
        If idxTail.Trim.EndsWith(".") Then
            idxTrim = idxTail.Substring(idxTail.LastIndexOf("."), idxTail.Length - idxTail.LastIndexOf("."))
            idxTail = idxTail.Substring(0, idxTail.LastIndexOf("."))
        End If


        Dim idxList As New List(Of String)

        ' Each piece between underline open tags becomes one fragment in order. The tags are
        ' stripped only when the fragment is searched.
        Dim frePartList As String() = Split(idxFore, RevisionResouce.REV_MARKTAG_PAIR(2, 0))
        Dim trePartList As String() = Split(idxTail, RevisionResouce.REV_MARKTAG_PAIR(2, 0))
        addAfter = False
        contPrtIdx = 0
        Dim frePart, tPart As String
        For Each frePart In frePartList
            If (Not addAfter) AndAlso (idxType IsNot Nothing) AndAlso (idxType.m_ctxt_cont IsNot Nothing) AndAlso (idxType.m_ctxt_cont.IndexOf(")") > 0) AndAlso (frePart.IndexOf(")") > 0) Then
                addAfter = True
                If (idxType.m_indx_type = LawPartType.MO) AndAlso (idxType.m_ctxt_cont.IndexOf(")") >= 0) Then
                    idxList.Add(frePart)
                Else
                    idxList.Add(frePart)
                End If
            Else
                idxList.Add(frePart)
            End If
        Next
        If foreTrim.Trim.Length > 0 Then
            idxList.Add(foreTrim)
        End If
        ' Blank tail pieces are skipped. A piece with a "." after its first character is cut at
        ' each sentence that matches an entry of a part's m_rrtl_list, when the part has more than
        ' one entry. An MO part is replaced by its first child first. Each match, and any text
        ' before it, becomes a separate fragment.
        For Each tPart In trePartList
            If tPart.Trim.Length = 0 Then
                GoTo D2
            End If
            If (tPart.Trim.IndexOf(".") > 0) And (tPart.Trim.IndexOf(".") < tPart.Trim.Length) Then
                If (compareInfo.m_curr_law_list IsNot Nothing) AndAlso (compareInfo.m_curr_law_list.Count > 0) Then

                    Dim srcList As String() = tPart.Split("."c)
                    For Each oLawPart As LawPart In compareInfo.m_curr_law_list

                        If oLawPart.m_indx_type = LawPartType.MO AndAlso oLawPart.m_child_list IsNot Nothing AndAlso oLawPart.m_child_list.Count > 0 Then
                            oLawPart = oLawPart.m_child_list(0)
                        End If
                        If (oLawPart.m_rrtl_list.Count > 1) Then
                            Dim preStr As String = ""
                            For Each src As String In srcList
                                Dim fId As Boolean = False
                                For Each oData As TextSplitData In oLawPart.m_rrtl_list
                                    If oData.m_cont_data.Replace(".", "").Trim.IndexOf(src.Trim) >= 0 And tPart.IndexOf(src) >= 0 Then
                                        preStr = tPart.Substring(0, tPart.IndexOf(src))
                                        If preStr.Trim.Length > 0 Then
                                            idxList.Add(preStr)
                                            preStr = ""
                                        End If
                                        idxList.Add(src)
                                        tPart = tPart.Substring(tPart.IndexOf(src) + src.Length)
                                        If tPart.IndexOf(".") = 0 Then
                                            tPart = tPart.Substring(1)
                                        End If
                                        fId = True
                                        GoTo D1
                                    End If
                                Next
D1:
                            Next
                            If preStr.Trim.Length > 0 Then
                                idxList.Add(preStr)
                            End If
                        End If
                    Next
                End If
            End If

            If tPart.Trim.Length = 0 Then
                GoTo D2
            End If
            If tPart.Trim.Length > 0 Then

                ' A span tagged with row 3 of the tag table becomes its own fragment, tags
                ' included. Any non-blank text before it is added first. After the span, a leading
                ' "." is dropped and the rest is kept.
                If tPart.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(3, 0)) >= 0 Then
                    Dim uStart As Integer = tPart.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(3, 0))
                    Dim uEnd As Integer = tPart.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(3, 1)) + RevisionResouce.REV_MARKTAG_PAIR(3, 1).Length
                    If uStart > 0 Then
                        If tPart.Substring(0, uStart).Trim.Length > 0 Then
                            idxList.Add(tPart.Substring(0, uStart))
                        End If
                    End If
                    Dim nCont As String = tPart.Substring(uStart, uEnd - uStart)
                    idxList.Add(nCont)
                    If uEnd <= tPart.Length Then
                        tPart = tPart.Substring(uEnd)
                    End If
                    If tPart.Trim.IndexOf(".") = 0 Then
                        tPart = tPart.Trim.Substring(1)
                    End If
                End If

                If tPart.Trim.Length > 0 Then
                    idxList.Add(tPart)
                End If
            End If

D2:
        Next
        If idxTrim.Trim.Length > 0 Then

            idxList.Add(idxTrim)
        End If

        hwpCtrl.UtilHwp.MoveParaBegin()
        ' global_list_cnt records the list number at the paragraph start and serves as the
        ' reference for the skip test below. sCont holds the text used by the InStr fallbacks.
        hwpCtrl.UtilHwp.KeyIndicator(pos_listNo, pos_paraNo, global_list_cnt, para, langth, start_pos, curr_char_shape, saveIdx)
        sCont = hwpCtrl.UtilHwp.GetText(False)
        ' The document text is brought to the same characters as the fragments: "&#699;" becomes
        ' U+02BB and "&#750;" becomes U+02EE. Without this, InStr would miss them.
        sCont = UtilString.replaceAll(sCont, "&#699;", "ʻ")
        sCont = UtilString.replaceAll(sCont, "&#750;", "ˮ")
        For idx As Integer = 0 To idxList.Count - 1
            ' The caret is saved before each fragment, so a failed search puts it back and the
            ' next fragment starts from the same place.
            hwpCtrl.UtilHwp.GetPos(find_list, find_para, find_pos)
            If idxList(idx) Is Nothing Then idxList(idx) = ""
            If idxList(idx).Trim.Length = 0 Then
                Continue For
            End If

            hwpCtrl.UtilHwp.KeyIndicator(pos_listNo, pos_paraNo, curr_list_cnt, para, langth, start_pos, curr_char_shape, saveIdx)
            Dim tStr As String = idxList(idx).Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "")
            Dim runIdx As Integer = 0
            Do While True
                ' The search is tried right-trimmed first, then untrimmed when sCont contains the
                ' trimmed text, then trimmed. If every attempt fails, the caret is reset and this
                ' fragment records nothing.
                If hwpCtrl.UtilHwp.findText(UtilString.TrimRight(tStr)) Then
                ElseIf InStr(sCont, tStr.Trim) > 0 Then
                    hwpCtrl.UtilHwp.findText(tStr)
                ElseIf hwpCtrl.UtilHwp.findText(tStr) Then
                    hwpCtrl.UtilHwp.findText(tStr)
                Else
                    Dim tStr2 As String = tStr
                    If InStr(sCont, tStr2.Trim) > 0 Then
                        hwpCtrl.UtilHwp.findText(tStr2)
                    Else
                        If hwpCtrl.UtilHwp.findText(tStr2.Trim) Then
                        Else
                            hwpCtrl.UtilHwp.SetPos(find_list, find_para, find_pos)
                            Exit Do
                        End If
                    End If
                End If

                hwpCtrl.UtilHwp.KeyIndicator(pos_listNo, pos_paraNo, curr_list_cnt, para, langth, start_pos, curr_char_shape, saveIdx)
                If idx = frePartList.Length - 1 And idxFore.Trim.EndsWith(".") Then
                    start_pos -= idxFore.Length - idxFore.LastIndexOf(".")
                End If
                If curr_list_cnt = global_list_cnt And langth = 1 And start_pos = 1 Or idx < idxList.Count - 1 And idxList(idx).Trim.Equals(".") Then
                    Exit Do
                End If
                ' The recorded position is one before the reported one, so a find ending at 12 is
                ' stored as 11.
                start_pos -= 1
                If posStr.Trim.Length > 0 Then
                    If Not posStr.EndsWith("|") Then
                        posStr &= "|"
                    End If
                ElseIf idx = 0 And idxTail.Trim.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(2, 1)) Then
                    Exit Do
                End If

                ' contPrtIdx stays 0, so the line is stored as reported. A triple already in
                ' posStr is not added again; instead the caret steps right and the search is
                ' repeated, up to five times. For example, with posStr "3,1,11|", finding 3,1,11
                ' again retries one character further on.
                Dim posVal As String = curr_list_cnt & "," & (langth + contPrtIdx) & "," & start_pos
                If ("|" & posStr).IndexOf("|" & posVal & "|") < 0 Then
                    posStr &= posVal
                    Exit Do
                End If
                If runIdx > 3 Then
                    Exit Do
                End If
                runIdx += 1
                hwpCtrl.UtilHwp.MoveRight()
            Loop
        Next

        hwpCtrl.UtilHwp.SetPos(pos_lineNo, pos_colNo, pos_end)
    End Sub

    ''' <summary>
    ''' Builds one staff comparison table for an attached table. The template is the top variant on
    ''' the first page and the body variant otherwise, and the paper width is set to 210. The field
    ''' and placeholders are filled from the title data. Each EmpCompInfo then fills one row of four
    ''' cells: description, current, revised and difference. With an empty list, the filled template
    ''' comes back without rows.
    ''' </summary>
    Public Shared Function makesEmpCompareTables(at As AttachedTable, ByRef isFirstPage As Boolean) As String
        Dim emp_cont As String
        Dim count As Integer
        Dim hwpCtrl_ = New LEHwpEdit
        Dim distArrgCont As Integer
        Dim title As String = at.RevAttachedTable.Title
        Dim titleCont As String = at.RevAttachedTable.TitleCont
        Dim idxCont As String = at.RevAttachedTable.IdxCont
        Dim idxFullCont As String = at.RevAttachedTable.IdxFullCont
        Dim idxData As String = ""
        Dim titleRevComp As String = ""
        count = 0
        ''비교표 생성
        Try
            ' Mid is 1-based and its length is InStr's position, so the "]" is kept. For example,
            ' "[A 1] text" gives "[A 1]". Without a "]", the field gets an empty string.
            If InStr(idxCont, "]") > 0 Then
                idxData = Mid(idxCont, 1, InStr(idxCont, "]")).Trim
            End If

            ' Takes everything from the first "(" to the end. For example, "Title(rule 3)" gives
            ' "(rule 3)".
            If InStr(titleCont, "(") > 0 Then
                titleRevComp = Mid(titleCont, InStr(titleCont, "(")).Trim
            End If
            If isFirstPage Then
                hwpCtrl_.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.EMP_TBL_TOP), True)
            Else
                hwpCtrl_.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.EMP_TBL_BDY), True)
            End If

            hwpCtrl_.UtilHwp.SetHwpPaperWidth(210)
            If title Is Nothing Then title = ""
            If titleRevComp Is Nothing Then titleRevComp = ""
            hwpCtrl_.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            hwpCtrl_.UtilHwp.FieldInsertText("별표번호", idxData)
            hwpCtrl_.UtilHwp.replaceAllText("[##정원표제목##]", title, True)
            hwpCtrl_.UtilHwp.replaceAllText("[(##정원표관련##)]", titleRevComp, True)


            hwpCtrl_.UtilHwp.MoveToBegin()
            hwpCtrl_.UtilHwp.findText("직     급     별")
            hwpCtrl_.UtilHwp.HwpRun("Cancel")
            hwpCtrl_.UtilHwp.MoveDown()

            For Each info As EmpCompInfo In at.EmpCompInfoList
                ' A cell whose text is only "ㆍ" is centred; every other description is
                ' left-aligned.
                If info.EmpTitleDesc.Trim = "ㆍ" Then
                    hwpCtrl_.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                Else
                    hwpCtrl_.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                End If
                ' The text is trimmed before it is typed, so its leading spaces are typed here,
                ' without underline. For example, "  Chief" types two spaces, then "Chief".
                distArrgCont = calcLeftSpace(info.EmpTitleDesc)
                If distArrgCont > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                    hwpCtrl_.UtilHwp.InsertText(Space(distArrgCont))
                End If
                ' Underline is all or nothing per cell. Any underline open tag underlines the
                ' whole trimmed text, and both tags are removed before typing.
                If InStr(info.EmpTitleDesc, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(True, "", False)
                Else
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                End If
                hwpCtrl_.UtilHwp.InsertText(info.EmpTitleDesc.Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "").Trim)
                hwpCtrl_.UtilHwp.MoveTableRightCell()

                distArrgCont = calcLeftSpace(info.currCount)
                If distArrgCont > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                    hwpCtrl_.UtilHwp.InsertText(Space(distArrgCont))
                End If
                If InStr(info.currCount, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) > 0 Then

                    hwpCtrl_.UtilHwp.setUnderLine(True, "", False)
                Else
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                End If
                hwpCtrl_.UtilHwp.InsertText(info.currCount.Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "").Trim)

                hwpCtrl_.UtilHwp.MoveTableRightCell()

                distArrgCont = calcLeftSpace(info.RevCount)
                If distArrgCont > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                    hwpCtrl_.UtilHwp.InsertText(Space(distArrgCont))
                End If
                If InStr(info.RevCount, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(True, "", False)
                Else
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                End If
                hwpCtrl_.UtilHwp.InsertText(info.RevCount.Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "").Trim)
                hwpCtrl_.UtilHwp.MoveTableRightCell()

                distArrgCont = calcLeftSpace(info.diffCount)
                If distArrgCont > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                    hwpCtrl_.UtilHwp.InsertText(Space(distArrgCont))
                End If
                If InStr(info.diffCount, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) > 0 Then
                    hwpCtrl_.UtilHwp.setUnderLine(True, "", False)
                Else
                    hwpCtrl_.UtilHwp.setUnderLine(False, "", False)
                End If
                hwpCtrl_.UtilHwp.InsertText(info.diffCount.Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(2, 1), "").Trim)

                count += 1
                ' A row is appended only between entries, so the table ends on the last filled
                ' row.
                If Not count = at.EmpCompInfoList.Count Then
                    hwpCtrl_.UtilHwp.TableAppendRow()
                    hwpCtrl_.UtilHwp.TableColBegin()
                End If
            Next
            emp_cont = hwpCtrl_.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex As Exception
            ' Thread interruption or abort is swallowed, and emp_cont is then returned as Nothing.
            ' Other exceptions are rethrown, and the editor is disposed in every case.
            Throw ex
        Finally
            hwpCtrl_.Dispose()
        End Try
        Return emp_cont

    End Function

    ''' <summary>
    ''' Counts leading ASCII spaces and stops at the first other character. For example, "  ab"
    ''' gives 2, an all-space string gives its length, and "" gives 0. Tabs and full-width spaces
    ''' are not counted, and src must not be Nothing.
    ''' </summary>
    Public Shared Function calcLeftSpace(src As String) As Integer
        Dim i As Integer = 0
        For ii As Integer = 1 To src.Length


            If Mid(src, ii, 1) = " " Then
                i += 1
            Else
                Return i
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' Opens a non-modal window with a copy of the control's current document, taken through
    ''' GetData and SetData, so edits there do not reach hwpCtrl. Show returns at once.
    ''' </summary>
    Public Shared Sub showEditor(hwpCtrl As FrameWork.HwpControl.LEHwpEdit, Optional title As String = "모양 보기")
        Dim rHwp = New FrameWork.HwpControl.frmHwpTmp
        rHwp.Text = title
        rHwp.LeHwpEditMain.UtilHwp.SetData(hwpCtrl.UtilHwp.GetData(False), False)
        rHwp.Show()
    End Sub

    ''' <summary>
    ''' Trims the text, then removes every non-empty tag of every pair. For a two-column array,
    ''' Length / 2 is the number of rows. Empty tags are skipped because String.Replace throws on an
    ''' empty search string.
    ''' </summary>
    Public Shared Function RemoveResourceTag(sTxt As String) As String
        Dim resultData As String = ""
        resultData = sTxt.Trim
        Dim i As Integer
        For i = 0 To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1

            If RevisionResouce.REV_MARKTAG_PAIR(i, 0) <> "" Then
                resultData = resultData.Replace(RevisionResouce.REV_MARKTAG_PAIR(i, 0), "")
            End If

            If RevisionResouce.REV_MARKTAG_PAIR(i, 1) <> "" Then
                resultData = resultData.Replace(RevisionResouce.REV_MARKTAG_PAIR(i, 1), "")
            End If

        Next

        Return resultData

    End Function

    Public Shared Function RemoveRevCont(sTxt As String) As String

        ' Only these two exact markers are removed, wherever they occur.
        Return sTxt.Replace("<개정>", "").Replace("<신설>", "")

    End Function

    ''' <summary>
    ''' Rebuilds RevisionCompareList from a comparison-table document. The first pass only counts
    ''' cells to size the progress bar. The second pass reads every cell paragraph character by
    ''' character and turns changes in underlining into underline tags. An odd list number means a
    ''' left (current) cell and an even one a right (revised) cell, and each right cell closes one
    ''' row.
    ''' </summary>
    Public Shared Sub setOrgTable(ByRef revCoreData As RevCoreData, sHwpData As String)
        Dim lastPara, pos_lineNo, pos_colNo, endpos, postCell, curr_para, curr_pos As Integer
        Dim hwpCtrlTmp As LEHwpEdit = New LEHwpEdit
        Dim revInfoList As New List(Of RevCompInfo)
        Dim preUnderChar, underCount, oldCell, preCell, pos_end As Integer
        Dim safeCheckCh, preCurrTxt, preRevComp As String
        Dim compareText As String = ""
        preCurrTxt = ""
        preRevComp = ""
        safeCheckCh = ""
        underCount = 0
        preUnderChar = 0
        Try

            hwpCtrlTmp.UtilHwp.SetData(sHwpData, False)
            hwpCtrlTmp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)

            hwpCtrlTmp.UtilHwp.GetPos(postCell, lastPara, curr_pos)
            hwpCtrlTmp.UtilHwp.MoveToBegin()
            hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)
            ' The walk starts in the list numbered one past the document start's, which both
            ' passes treat as the first cell after the header.
            hwpCtrlTmp.UtilHwp.SetPos(postCell + 1, curr_para, curr_pos)

            oldCell = -1
            Dim maxCount As Integer = 0
            ' MoveTableRightCell stops changing the list number at the last cell, which ends the
            ' loop. maxCount also counts that final, non-moving step.
            Do While Not (oldCell = postCell)
                oldCell = postCell
                hwpCtrlTmp.UtilHwp.MoveTableRightCell()
                hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)
                maxCount += 1
            Loop
            ' Progress is reported only when LoadingHelper.bFirstShow is -1.
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.ProgressBarInitSecond(0, maxCount, 1)
                LoadingHelper.LoadingMessage("", "신구조문대비표 문서를 분석하고 있습니다.")
            End If
            hwpCtrlTmp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            hwpCtrlTmp.UtilHwp.GetPos(postCell, lastPara, curr_pos)
            hwpCtrlTmp.UtilHwp.MoveToBegin()
            hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)
            hwpCtrlTmp.UtilHwp.SetPos(postCell + 1, curr_para, curr_pos)

            ''헤더 제외 본문 끝까지

            oldCell = -1

            Do While Not (oldCell = postCell)

                oldCell = postCell

                preCell = -1
                ' For example, list 5 is a left cell and clears preCurrTxt, and list 6 is a right
                ' cell and clears preRevComp. The left text is kept until the right cell of the
                ' same row pairs it.
                Dim colType As Integer = oldCell Mod 2
                If colType = 1 Then '좌측 문서 열
                    preCurrTxt = ""
                Else '우측 문서 열
                    preRevComp = ""
                End If
                If LoadingHelper.bFirstShow = -1 Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If
                ' Paragraphs are read until MoveNextPara no longer changes the paragraph number,
                ' which marks the end of the cell.
                Do While Not (preCell = curr_para)

                    preCell = curr_para
                    hwpCtrlTmp.UtilHwp.MoveParaBegin()
                    hwpCtrlTmp.UtilHwp.GetTextPara(compareText)
                    ' Paragraphs whose text is a column header are skipped, so the header never
                    ' enters an entry.
                    If Not (compareText.Trim = "현        행" Or compareText.Trim = "개   정   안") Then
                        pos_end = -1
                        compareText = ""
                        underCount = 0
                        preUnderChar = 0

                        hwpCtrlTmp.UtilHwp.MoveParaEnd()
                        ' The paragraph's end position bounds the character walk that follows.
                        hwpCtrlTmp.UtilHwp.GetPos(pos_lineNo, pos_colNo, endpos)
                        hwpCtrlTmp.UtilHwp.MoveParaBegin()
                        Do While Not endpos = curr_pos
                            ' Each character is read before the caret moves. The underline value
                            ' read after the move decides whether an open tag, a close tag or
                            ' nothing goes before the character. For example, values 0,0,1,1,0
                            ' over "abcde" give "ab" + open + "cd" + close + "e".
                            hwpCtrlTmp.UtilHwp.GetTextSpecified(safeCheckCh, curr_para, curr_pos, curr_para, curr_pos + 1)
                            hwpCtrlTmp.UtilHwp.MoveNextPos()
                            underCount = hwpCtrlTmp.UtilHwp.getFontUnderline()
                            If underCount > preUnderChar Then
                                compareText &= RevisionResouce.REV_MARKTAG_PAIR(2, 0) & safeCheckCh

                                preUnderChar = underCount
                            ElseIf underCount < preUnderChar Then
                                compareText &= RevisionResouce.REV_MARKTAG_PAIR(2, 1) & safeCheckCh
                                preUnderChar = underCount
                            ElseIf underCount = preUnderChar Then
                                compareText &= safeCheckCh
                            End If
                            hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)
                        Loop
                        ' A paragraph still underlined at its end gets a close tag, so its tags
                        ' stay paired. Only the value 1 is tested.
                        If underCount = 1 Then
                            compareText &= RevisionResouce.REV_MARKTAG_PAIR(2, 1)
                        End If

                        ' Paragraphs of a column are joined with CRLF, and TrimEnd strips the
                        ' final one when the entry is built.
                        If colType = 1 Then
                            preCurrTxt &= compareText & vbCrLf
                        Else

                            preRevComp &= compareText & vbCrLf

                        End If
                    End If

                    hwpCtrlTmp.UtilHwp.MoveNextPara()
                    hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)
                Loop
                ' An entry is made at each right cell when the left text is non-blank. The revised
                ' text is not tested, so a blank right cell still yields an entry.
                If colType = 0 And (Not (preCurrTxt.Trim = "")) And (Not (preCurrTxt.Trim = "")) Then
                    Dim singleRevCompInfos As New RevCompInfo
                    singleRevCompInfos.m_curr_cont = preCurrTxt.TrimEnd
                    singleRevCompInfos.m_revv_cont = preRevComp.TrimEnd

                    revInfoList.Add(singleRevCompInfos)

                End If

                hwpCtrlTmp.UtilHwp.MoveTableRightCell()
                hwpCtrlTmp.UtilHwp.GetPos(postCell, curr_para, curr_pos)

            Loop

            ' The list replaces any earlier one, and the process type is set only after the whole
            ' walk succeeds. On a swallowed thread exception, revCoreData keeps its earlier list.
            revCoreData.m_body_ctxt_data.RevisionCompareList = revInfoList

            revCoreData.m_proc_type = LawCommonCd.ProcessType.DiffTable

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex As Exception

            Throw ex
        Finally
            hwpCtrlTmp.Dispose()

        End Try

    End Sub

End Class
