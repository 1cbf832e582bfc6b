' Splits a combined HWP command document into its attached tables and attached forms and pulls
' single pieces out of it, using LEHwpEdit editing controls. devidedAttachedText loads the
' document and walks it page by page. For each page whose first line matches the attached-table or
' form index pattern, it records a title, a subtitle and a start paragraph. It then cuts each
' piece with cutAHwpDataFromAll, from its start paragraph to the paragraph before the next start.
' getHwpContentsData either copies one located block into a fresh control, or splits the attached
' part and returns the piece whose title matches the request. Most helpers move the cursor of the
' control they are given, and temporary controls are disposed before each call returns.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com


Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports System.Threading
Imports LawEditor.Biz.Interface


Partial Public Class HwpRevisedCommand


#Region "리비전_고속_POC"


    ''' <summary>
    ''' Returns HWP data for one part of innn_revl, or an empty string when nothing matches. With no
    ''' item description, it copies the block found by getContPosHwp for the request type. For
    ''' ATTACHED_AT or ATTACHED_FM it returns the split piece whose title equals the trimmed
    ''' description. Any other request type with a description gives an empty string.
    ''' </summary>
    Function getHwpContentsData(ByVal innn_revl As String, ByVal innn_req_type As FrameWork.Com.RevionCommandContextType, ByVal innn_item_desc As String) As String

        Dim para As Integer
        Dim pos As Integer
        Dim att_para As Integer
        Dim att_pos As Integer
        Dim posi As ocx_posi_t

        Dim retValue As String

        retValue = ""

        ' A null or blank description means the whole block for the request type is wanted, not
        ' one numbered attachment.
        If innn_item_desc Is Nothing OrElse innn_item_desc.Trim.Length = 0 Then

            Dim comb_hwp_ctrl As New LEHwpEdit
            Dim comp_hwp_ctrl As New LEHwpEdit

            Try

                ' comp_hwp_ctrl holds the source document, and comb_hwp_ctrl starts empty so that
                ' the pasted block becomes its entire content.
                comp_hwp_ctrl.UtilHwp.SetData(innn_revl, False)

                ' getContPosHwp fills para and pos, which are then passed straight to SelectBlock
                ' as the block range.
                getContPosHwp(comp_hwp_ctrl, innn_req_type, para, pos, Nothing, Nothing)

                comp_hwp_ctrl.UtilHwp.SelectBlock(para, pos)
                comp_hwp_ctrl.UtilHwp.Copy()

                ' The paste goes through the clipboard of the editing controls, so the Copy just
                ' before it must succeed for the result to hold the selected block.
                comb_hwp_ctrl.UtilHwp.Paste()


                retValue = comb_hwp_ctrl.UtilHwp.GetData(False)

            Catch ex As System.Threading.ThreadInterruptedException
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                ' Interrupt and abort exceptions are caught without handling and leave retValue
                ' empty; every other error is passed on to the caller.
                Throw ex
            Finally
                ' Both temporary controls are released whether the copy succeeded or not.
                comp_hwp_ctrl.Dispose()
                comb_hwp_ctrl.Dispose()
            End Try

            Return retValue
        End If

        If innn_req_type = FrameWork.Com.RevionCommandContextType.ATTACHED_AT Or innn_req_type = FrameWork.Com.RevionCommandContextType.ATTACHED_FM Then

            Dim atfmIndexDescs As New List(Of String)
            Dim atfmContents As New List(Of String)
            Dim titleDescs As New List(Of String)

            Dim all_hwp_ctrl As New LEHwpEdit
            Dim att_hwp_ctrl As New LEHwpEdit

            Try

                all_hwp_ctrl.UtilHwp.SetData(innn_revl, False)

                ' Finds where the attached section starts. The block runs from that paragraph to
                ' the paragraph at the bottom of the file, so everything from the first attachment
                ' to the end is split.
                getContPosHwp(all_hwp_ctrl, FrameWork.Com.RevionCommandContextType.ATTACHED, att_para, att_pos, Nothing, Nothing)

                all_hwp_ctrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
                all_hwp_ctrl.UtilHwp.GetPos(posi)

                all_hwp_ctrl.UtilHwp.SelectBlock(att_para, CInt(posi.para))
                all_hwp_ctrl.UtilHwp.Copy()

                att_hwp_ctrl.UtilHwp.Paste()

                all_hwp_ctrl.Dispose()

                ' The attached-only copy is split into parallel lists. Index k in atfmIndexDescs
                ' is the title, atfmContents holds its HWP data, and titleDescs holds its
                ' subtitle.
                devidedAttachedContents(att_hwp_ctrl.UtilHwp.GetData(False), atfmIndexDescs, atfmContents, titleDescs, New List(Of Integer))

            Catch ex As System.Threading.ThreadInterruptedException
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
                all_hwp_ctrl.Dispose()
                att_hwp_ctrl.Dispose()
            End Try

            ' Matching is exact against the generated title; for example, a trimmed description
            ' "별표 2" only matches an entry titled exactly "별표 2". The first match wins.
            For k As Integer = 0 To atfmIndexDescs.Count - 1
                ' The count check guards against a title list that is longer than the contents
                ' list.
                If innn_item_desc.Trim.Equals(atfmIndexDescs(k)) AndAlso atfmContents.Count > k Then
                    retValue = atfmContents(k)
                    Exit For
                End If
            Next

        End If


        Return retValue
    End Function

    ''' <summary>
    ''' Round-trips the HWP data string through a temporary control so the section fix-up can run on
    ''' it, then writes the result back into innn_hwp_bin. If an error occurs before the write-back,
    ''' it is logged and the caller's data stays as it was.
    ''' </summary>
    Sub fixDevideAttacheSectors(ByRef innn_hwp_bin As String)


        Dim docx As LEHwpEdit = Nothing


        Try

            docx = New LEHwpEdit
            docx.UtilHwp.SetData(innn_hwp_bin, False)

            fixDevideAttacheSectors(docx)


            innn_hwp_bin = docx.UtilHwp.GetData(False)
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        Finally
            If docx IsNot Nothing Then
                docx.Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Checks the paragraphs listed in input_oldParability_nulls. A paragraph counts as blank when
    ''' its page indicator repeats the previous one, or when the first one shows state 1. A new page
    ''' is added at each of those paragraphs, and then blank pages are removed.
    ''' </summary>
    Sub fixDevideAttacheSectors(ByVal innn_docx As LEHwpEdit)


        Dim input_oldParability_nulls As New List(Of Integer)

        ' With an empty index list there is nothing to check, so the method returns before
        ' touching the document.
        If input_oldParability_nulls.Count = 0 Then
            Return
        End If

        Dim State As Integer
        Dim page As Integer
        Dim oldState As Integer = -1

        Dim oldPage As Integer

        Dim para, pos, subpos As Integer

        Dim secCount As Integer
        Dim prnPage As Integer
        Dim colNo As Integer
        Dim lineNo As Integer
        Dim overMode As Integer


        Dim blank_paras As New List(Of Integer)

        Try


            ' Reads the position at the end of the document; pos here is the end limit that later
            ' clamps the insert positions.
            innn_docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
            innn_docx.UtilHwp.GetPos(para, pos, subpos)


            For k As Integer = 0 To input_oldParability_nulls.Count - 1


                innn_docx.UtilHwp.MovePos(0, input_oldParability_nulls(k), 0)
                innn_docx.UtilHwp.GetPos(para, oldPage, subpos)

                ' KeyIndicator fills the section, state, print page and column/line counters for
                ' the current cursor position; only State is compared below.
                innn_docx.UtilHwp.KeyIndicator(secCount, State, prnPage, page, colNo, lineNo, overMode, "")


                ' VB's And binds tighter than Or, so the test reads oldPage > 0 And ((k = 0 And
                ' State = 1) Or State = oldState). For example, k = 2 with State equal to the
                ' previous state is taken when oldPage > 0.
                If oldPage > 0 And (k = 0 And State = 1 Or State = oldState) Then
                    blank_paras.Add(input_oldParability_nulls(k))
                End If

                oldState = State

            Next


            If blank_paras.Count = 0 Then

                Return

            End If

            Dim add_pos As Integer

            ' Pages are added from the last recorded paragraph back to the first, so each
            ' insertion leaves the indices still to be processed unchanged.
            For w As Integer = blank_paras.Count - 1 To 0 Step -1

                add_pos = 0
                innn_docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
                innn_docx.UtilHwp.GetPos(para, pos, subpos)

                Dim tmp_pos = blank_paras(w)

                ' An index past the end of the document is clamped to the last position found at
                ' the bottom of the file.
                If pos < blank_paras(w) Then
                    tmp_pos = pos
                End If


                innn_docx.UtilHwp.SetPos(0, tmp_pos, 0)
                innn_docx.UtilHwp.GetPos(para, oldPage, subpos)
                innn_docx.UtilHwp.addNewPage(False)


            Next


            ' Objects are reset to not be treated as characters before blank pages are removed.
            innn_docx.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False)
            innn_docx.UtilHwp.removeBlankPage()

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Fills four parallel lists, one entry per attached table or form found. It records the title,
    ''' the cut HWP data, the subtitle and the start paragraph. The lists are replaced through
    ''' ByRef, so lists passed in by the caller are not modified. The loading gauge arguments only
    ''' drive the progress bar when both are given in increasing order.
    ''' </summary>
    Public Function devidedAttachedText(ByVal oriCmdHwpData As String, ByRef atfmIndexDescList As List(Of String), ByRef atfmContentsHwpDataList As List(Of String), ByRef titleDescList As List(Of String), ByRef atfmStartPara As List(Of Integer), Optional ByVal loadingFromGage As Integer = -1, Optional ByVal loadingToGage As Integer = -1) As String


        Dim retValue As Integer = 0

        Dim lastTitleDesc As String
        Dim page As Integer
        Dim oldPage As Integer
        Dim pos As Integer
        Dim subpos As Integer

        Using cmdHwpCtrl As New LEHwpEdit


            Try


                If Not IsNothing(titleDescList) AndAlso titleDescList.Count > 0 Then
                    ' The first incoming subtitle is saved before the lists are reset. It becomes
                    ' the fallback subtitle for any entry whose own subtitle cannot be found.
                    lastTitleDesc = titleDescList(0).ToString

                Else
                    lastTitleDesc = ""
                End If

                atfmIndexDescList = New List(Of String)
                atfmContentsHwpDataList = New List(Of String)
                titleDescList = New List(Of String)
                atfmStartPara = New List(Of Integer)


                cmdHwpCtrl.SetData(oriCmdHwpData, False)
                ' Applies the section fix-up before any positions are measured, so every paragraph
                ' index used below refers to the fixed document.
                fixDevideAttacheSectors(cmdHwpCtrl)

                Dim firstSectorPara As Integer = 0
                cmdHwpCtrl.UtilHwp.MoveFileTop()
                ' firstSectorPara becomes the first paragraph of the form context. The page loop
                ' skips every page that starts before it.
                getContentsLocation(cmdHwpCtrl, FrameWork.Com.RevionCommandContextType.CTXT_FORM, firstSectorPara, 0, Nothing, Nothing)

                ' Objects are treated as characters while scanning. cutAHwpDataFromAll undoes this
                ' in each cut copy.
                cmdHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

                '====================================================================================================
                '문제 : 붙임과 서식이 있는곳의 표를 리로드하였더니 첫 페이지는 Text, 두번째 페이지에서 첫번째표 서식명 없고 마지막 페이지는 서식명 텍스트
                '---------------------------------------------------------------------------------------------------------
                Dim tbCp_y As New List(Of Integer)
                ' The three lists are parallel, with one y, x and z position per table control, in
                ' the order returned by getTbCtrlPos.
                Dim tbCp_x As New List(Of Integer)
                Dim tbCp_z As New List(Of Integer)

                cmdHwpCtrl.UtilHwp.getTbCtrlPos(tbCp_y, tbCp_x, tbCp_z)

                If tbCp_x.Count > 0 Then
                    ' When two consecutive tables report the same y and x position, a line break
                    ' is inserted at the later one to separate them. Going from the last entry
                    ' down keeps the earlier recorded positions valid after each insertion.
                    For m As Integer = tbCp_x.Count - 1 To 1 Step -1

                        If tbCp_y(m) = tbCp_y(m - 1) And tbCp_x(m) = tbCp_x(m - 1) Then
                            cmdHwpCtrl.UtilHwp.MovePos(tbCp_y(m), tbCp_x(m), tbCp_z(m))
                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        End If
                    Next
                End If

                '---------------------------------------------------------'
                If firstSectorPara < 0 Then
                    ' The form context is searched again if the first search left a negative
                    ' paragraph index.
                    getContentsLocation(cmdHwpCtrl, FrameWork.Com.RevionCommandContextType.CTXT_FORM, firstSectorPara, 0, Nothing, Nothing)
                End If

                Dim indx As Integer = 0
                Dim oneDescString As String = ""

                cmdHwpCtrl.UtilHwp.GetPos(page, pos, subpos)
                ' lastPara is the divisor for the progress ratio, and lastPage ends the page loop.
                Dim lastPara As Integer = cmdHwpCtrl.UtilHwp.getLastPara
                Dim lastPage = cmdHwpCtrl.UtilHwp.getLastPageNo
                cmdHwpCtrl.UtilHwp.MoveFileTop()

                ' oldParability holds the paragraph of the previous iteration. If a page move
                ' leaves the paragraph unchanged, the cursor is stuck and the loop stops.
                Dim oldParability As Integer = -1
                Dim next_loading As Integer = 0
                Dim old_loading As Integer = 0

                Do


                    ' The second output of GetPos is a paragraph index despite the name oldPage.
                    ' It is compared with paragraph numbers such as firstSectorPara.
                    cmdHwpCtrl.UtilHwp.GetPos(retValue, oldPage, subpos)

                    ' Pages before the form context are skipped without being examined.
                    If firstSectorPara > oldPage Then
                        If oldParability = oldPage Then
                            Exit Do
                        End If
                        oldParability = oldPage
                        cmdHwpCtrl.UtilHwp.moveNextPage()
                    Else

                        page = cmdHwpCtrl.UtilHwp.getPageNo()

                        If loadingFromGage > 0 And loadingFromGage < loadingToGage And lastPara > 0 Then
                            ' Maps the current paragraph linearly onto the gauge range; for
                            ' example, from 10, to 60, paragraph 100 of 200 gives 10 + 100 * 50 /
                            ' 200 = 35. The step is reported only when the value changes.
                            next_loading = loadingFromGage + oldPage * (loadingToGage - loadingFromGage) / lastPara
                            If old_loading <> next_loading Then
                                LoadingHelper.ProgressBarPerformStep(next_loading, "")
                            End If

                            old_loading = next_loading
                        End If

                        ' The page text is taken as the candidate heading; its first line decides
                        ' whether this page starts an attachment.
                        oneDescString = cmdHwpCtrl.UtilHwp.getPageText(False)

                        oneDescString = UtilString.NTrim(oneDescString, True)

                        If oneDescString.Trim.Length = 0 Then
                            ' A page with no text but a table on the current line may carry its
                            ' heading inside the table. The cursor then steps right through it to
                            ' find the first text.
                            If cmdHwpCtrl.UtilHwp.hasTableObjectInLine(pos, -1) Then

                                Dim posx As Integer
                                Dim posy As Integer
                                Dim posz As Integer

                                Dim oldposx As Integer = -1
                                Dim oldposy As Integer = -1

                                Dim cnt As Integer = 0

                                Do

                                    ' Stepping stops at the first position that yields page text,
                                    ' or failing that paragraph text.
                                    If cmdHwpCtrl.UtilHwp.getPageText(False).Trim.Length > 0 Then
                                        oneDescString = cmdHwpCtrl.UtilHwp.getPageText(False).Trim

                                        Exit Do
                                    End If

                                    If cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                        oneDescString = cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim

                                        ' Inside a table (posx > 0), the following paragraphs are
                                        ' also checked, up to 10 ahead, and the first non-empty
                                        ' one is appended as a second heading line. A position is
                                        ' used only if SetPos really landed there.
                                        If posx > 0 Then
                                            Dim chknn As Integer = 1
                                            Dim oldpos1 As Integer = posx

                                            Do

                                                cmdHwpCtrl.UtilHwp.SetPos(posx + chknn, 0, 0)
                                                cmdHwpCtrl.UtilHwp.GetPos(oldpos1, Nothing, Nothing)

                                                If posx + chknn = oldpos1 AndAlso cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                                    oneDescString &= vbCrLf & cmdHwpCtrl.UtilHwp.GetParaText(-1)
                                                    Exit Do
                                                Else

                                                    chknn += 1

                                                    If chknn > 10 Then
                                                        Exit Do
                                                    End If
                                                End If


                                            Loop


                                        End If


                                        Exit Do
                                    End If


                                    cnt += 1


                                    ' The cell walk ends after 20 steps, or when MoveRight no
                                    ' longer changes the position.
                                    If oldposx = posx And oldposy = posy Or cnt > 20 Then
                                        Exit Do
                                    End If

                                    oldposx = posx
                                    oldposy = posy


                                    cmdHwpCtrl.UtilHwp.MoveRight()

                                    cmdHwpCtrl.UtilHwp.GetPos(posx, posy, posz)


                                Loop
                                ' The cursor is put back where the page started, so moveNextPage
                                ' continues from the right place.
                                cmdHwpCtrl.UtilHwp.SetPos(retValue, oldPage, subpos)

                            End If
                        End If


                        Dim firstLine As String = ""
                        If oneDescString.Contains(ControlChars.CrLf) Then


                            ' Only the text before the first CRLF is matched against the index
                            ' patterns; the remaining lines become subtitle candidates.
                            firstLine = oneDescString.Substring(0, oneDescString.IndexOf(ControlChars.CrLf))
                        Else
                            firstLine = oneDescString

                        End If
                        firstLine = UtilString.TrimInnerTextCompare(firstLine)

                        Dim atfm_no As String = "0"
                        Dim atfm_passu As String = "0"

                        ' A page starts an attachment when its first line matches the
                        ' attached-table or form index pattern. Its paragraph then becomes the
                        ' start of the new piece.
                        If firstLine.Trim.Length > 0 And (Regex.IsMatch(firstLine, PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC) OrElse Regex.IsMatch(firstLine, PatternDefined.DOC_FM_INDEX_SYMBOL_INDOC)) Then
                            firstSectorPara = oldPage

                            Dim superMatchString As String
                            Dim submatches As String() = oneDescString.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                            superMatchString = firstLine
                            If Regex.IsMatch(firstLine, LawEditor.FrameWork.Com.PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC) Then
                                superMatchString = LawEditor.FrameWork.Com.UtilString.getFirstMatch(firstLine, PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC)
                            Else
                                superMatchString = LawEditor.FrameWork.Com.UtilString.getFirstMatch(firstLine, PatternDefined.DOC_FM_INDEX_SYMBOL_INDOC)
                            End If

                            ' atfm_no is the first run of digits in the matched index symbol; it
                            ' stays "0" when the symbol has no digits.
                            Dim matchNo As Match = Regex.Match(superMatchString, "\d{1,}")
                            If Not IsNothing(matchNo) AndAlso Not IsNothing(matchNo.Value) AndAlso matchNo.Value.Trim.Length > 0 AndAlso IsNumeric(matchNo.Value) Then


                                atfm_no = matchNo.Value

                                ' A sub-number exists only when the number is followed by "의",
                                ' "호의" or "-". Those markers are replaced and the next run of
                                ' digits is taken as atfm_passu.
                                If firstLine.Contains(atfm_no & "의") Or firstLine.Contains(atfm_no & "호의") Or firstLine.Contains(atfm_no & "-") Then


                                    Dim tmp_matchNo As Match = Regex.Match(UtilString.ReplaceFirst(UtilString.ReplaceFirst(UtilString.ReplaceFirst(firstLine, atfm_no & "의", "#", 0).Trim, atfm_no & "호의", "#", 0), atfm_no & "-", "#", 0), "\d{1,}")

                                    If Not IsNothing(tmp_matchNo) AndAlso Not IsNothing(tmp_matchNo.Value) AndAlso tmp_matchNo.Value.Trim.Length > 0 AndAlso IsNumeric(tmp_matchNo.Value) Then
                                        atfm_passu = tmp_matchNo.Value

                                    End If
                                End If
                            End If

                            Dim hopssuInt As Integer = 0

                            Try
                                If Not atfm_passu Is Nothing AndAlso atfm_passu.Length > 0 Then
                                    ' A sub-number that cannot be converted is logged and treated
                                    ' as 0, so the title falls back to the main number only.
                                    hopssuInt = UtilString.toInt(atfm_passu)
                                End If
                            Catch ex As Exception
                                LawEditor.FrameWork.Com.UtilLog.DateLog(ex)

                            End Try

                            Dim atfmTitle As String = ""
                            If Regex.IsMatch(firstLine, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then

                                If Not atfm_passu Is Nothing AndAlso atfm_passu.Length > 0 AndAlso hopssuInt > 0 Then
                                    ' For example, atfm_no "3" and atfm_passu "2" give "별표 3의2";
                                    ' in the form branch the same values give "별지 제3호의2서식".
                                    atfmTitle = "별표 " & atfm_no.Trim & "의" & atfm_passu & ""
                                Else
                                    ' The check is a string comparison. An attachment number of
                                    ' "0" gives the bare title without a number.
                                    If atfm_no.Trim.Length > 0 AndAlso atfm_no.Trim > "0" Then
                                        atfmTitle = "별표 " & atfm_no.Trim & ""
                                    Else

                                        atfmTitle = "별표"

                                    End If
                                End If
                            Else


                                If Not atfm_passu Is Nothing AndAlso atfm_passu.Length > 0 AndAlso hopssuInt > 0 Then
                                    atfmTitle = "별지 제" & atfm_no.Trim & "호의" & atfm_passu.Trim & "서식"
                                Else
                                    If atfm_no.Trim.Length > 0 AndAlso atfm_no.Trim > "0" Then
                                        atfmTitle = "별지 제" & atfm_no.Trim & "호서식"
                                    Else

                                        atfmTitle = "별지서식"

                                    End If
                                End If
                            End If

                            Dim subsubTitle As String = ""

                            ' Index 0 is the heading line itself, so the subtitle search starts at
                            ' the second line.
                            For k As Integer = 1 To submatches.Length - 1

                                Dim subline As String = submatches(k)
                                ' The first later line with more than one character becomes the
                                ' subtitle. Lines equal to the title, ending in "제호", or holding a
                                ' front-side or first-page marker (spaces ignored) are skipped.
                                If subline.Trim.Length > 1 AndAlso Not subline.Trim.Equals(atfmTitle.Trim) AndAlso Not UtilString.removeBlank(subline).EndsWith("제호") AndAlso subline.Replace(" ", "").IndexOf("(앞쪽") < 0 AndAlso subline.Replace(" ", "").IndexOf("(앞면") < 0 AndAlso subline.Replace(" ", "").IndexOf("1쪽") < 0 Then

                                    subline = Replace(subline, "&#8228;", "ㆍ")
                                    subsubTitle = subline

                                    If subsubTitle.Trim.EndsWith(")") Then

                                        ' Drops anything after the last closing parenthesis, which
                                        ' keeps a bracketed subtitle ending exactly at ")".
                                        subsubTitle = subsubTitle.Substring(0, subsubTitle.LastIndexOf(")") + 1)
                                    End If

                                    Exit For
                                End If
                            Next

                            ' A title seen before is not added again, so only the first page with
                            ' a given title gets an entry and a start paragraph.
                            If atfmTitle.Length > 0 AndAlso Not atfmIndexDescList.Contains(atfmTitle) Then
                                atfmIndexDescList.Add(atfmTitle)
                                ' The content slot is reserved empty here and filled by the
                                ' cutting pass after the loop.
                                atfmContentsHwpDataList.Add("")
                                If Not IsNothing(subsubTitle) AndAlso subsubTitle.Trim.Length = 0 Then
                                    ' The check only holds for an empty or blank subtitle, and
                                    ' then the saved incoming subtitle is used instead.
                                    titleDescList.Add(UtilString.ReplaceMultiSpaceComplare(lastTitleDesc))
                                Else
                                    titleDescList.Add(UtilString.ReplaceMultiSpaceComplare(subsubTitle.Trim))
                                End If

                                atfmStartPara.Add(firstSectorPara)

                            End If

                        End If


                        ' The loop stops after 1000 pages, when the cursor no longer advances, or
                        ' on the last page.
                        If indx >= 1000 Or oldParability = oldPage Or lastPage = page Then
                            Exit Do
                        Else
                            oldParability = oldPage

                            indx += 1
                            cmdHwpCtrl.UtilHwp.moveNextPage()


                        End If

                    End If

                Loop


                If atfmStartPara.Count > 0 Then


                    Dim lastOfAllParagraph As Integer = cmdHwpCtrl.UtilHwp.getLastPara
                    ' lastPara is reused here as an exclusive upper bound, one past the final
                    ' paragraph.
                    lastPara = lastOfAllParagraph + 1

                    If atfmContentsHwpDataList.Count >= atfmStartPara.Count Then

                        If atfmStartPara.Count = atfmContentsHwpDataList.Count And atfmStartPara.Count = 1 Then

                            ' The last attachment always runs to the end of the document.
                            atfmContentsHwpDataList(atfmStartPara.Count - 1) = cutAHwpDataFromAll(cmdHwpCtrl, atfmStartPara(0), lastOfAllParagraph)

                        Else
                            atfmContentsHwpDataList(atfmStartPara.Count - 1) = cutAHwpDataFromAll(cmdHwpCtrl, atfmStartPara(atfmStartPara.Count - 1), lastOfAllParagraph)

                        End If

                        lastPara = atfmStartPara(atfmStartPara.Count - 1)

                    End If


                    ' The earlier attachments are cut from the back, and each ends one paragraph
                    ' before the next start. For example, starts 5, 40 and 90 with last paragraph
                    ' 150 give ranges 90–150, 40–89 and 5–39.
                    For k As Integer = atfmStartPara.Count - 2 To 0 Step -1
                        If atfmContentsHwpDataList.Count >= k Then

                            atfmContentsHwpDataList(k) = cutAHwpDataFromAll(cmdHwpCtrl, atfmStartPara(k), lastPara - 1)
                        End If
                        lastPara = atfmStartPara(k)

                    Next
                End If
            Catch ex As System.Threading.ThreadInterruptedException
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                ' Interrupt and abort are caught without handling, leaving partly filled lists;
                ' other errors are rethrown.
                Throw ex
            End Try
        End Using


    End Function

    ''' <summary>
    ''' Selects paragraphs startPara through endPara in cmdHwpCtrl and returns them as standalone
    ''' HWP data. It widens the selection back one paragraph when the heading sits just before
    ''' startPara. Leading blank paragraphs are trimmed. Errors are logged, and the data gathered so
    ''' far (possibly empty) is returned.
    ''' </summary>
    Public Function cutAHwpDataFromAll(ByVal cmdHwpCtrl As LEHwpEdit, ByVal startPara As Integer, ByVal endPara As Integer) As String


        Dim targetHwpBinData As String = ""

        Dim tmpPara As Integer
        Dim tmpPos As Integer


        Using otherhwp As New LEHwpEdit
            Try

                cmdHwpCtrl.UtilHwp.MovePos(0, startPara, 0)
                ' The page's first text is kept for comparison with the selection's first line
                ' below.
                Dim firstText As String = cmdHwpCtrl.UtilHwp.getPageText(False)
                Dim firstLineText As String = cmdHwpCtrl.UtilHwp.GetParaText(-1)
                ' When the start paragraph has both text and an object, the selection begins at
                ' the end of the previous paragraph so that the object is included.
                If firstLineText.Trim.Length > 0 And cmdHwpCtrl.UtilHwp.hasObjectInLine(-1) Then

                    '코드에 의존적인 부분!
                    cmdHwpCtrl.UtilHwp.MovePrevPara()
                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                    cmdHwpCtrl.UtilHwp.GetPos(Nothing, tmpPara, tmpPos)

                    ' An end position of -1 is passed through to SelectBlock.
                    cmdHwpCtrl.UtilHwp.SelectBlock(tmpPara, tmpPos, endPara, -1)


                    If cmdHwpCtrl.UtilHwp.GetText(True).Trim.Length = 0 Then
                        '조항 바로 앞줄의 문단 첫번째 줄에 서식.. 등 문자열이 있을때... 현재 앞줄 문단을 선택한것으로 확인되었다.
                        cmdHwpCtrl.UtilHwp.SelectBlock(startPara - 1, endPara)

                    End If
                Else
                    ' A single-paragraph piece is taken by selecting only the current paragraph.
                    If startPara = endPara Then
                        cmdHwpCtrl.UtilHwp.SelectPara()
                    Else

                        cmdHwpCtrl.UtilHwp.SelectBlock(startPara, endPara)
                        Dim linetext As String = cmdHwpCtrl.UtilHwp.GetText(True)

                        ' An empty selection, or one whose first line differs from the page's
                        ' first line, is widened to begin one paragraph earlier.
                        If cmdHwpCtrl.UtilHwp.GetText(True).Trim.Length = 0 OrElse Not UtilString.getFirstLineText(firstText).Trim.Equals(UtilString.getFirstLineText(linetext).Trim) Then
                            cmdHwpCtrl.UtilHwp.SelectBlock(startPara - 1, endPara)
                        End If
                    End If
                End If

                ' The cut is copied into its own control, so the trimming below does not touch the
                ' source document.
                targetHwpBinData = cmdHwpCtrl.UtilHwp.GetSelectedData()

                otherhwp.UtilHwp.SetData(targetHwpBinData, False)

                '앞쪽에 아무것도 없는 문단이 있다면 삭제한다.
                Dim loopCnt As Integer = 0
                ' At most three leading paragraphs are checked. Each one that is empty and holds
                ' no object is deleted from the top.
                Do

                    otherhwp.UtilHwp.MoveFileTop()
                    otherhwp.UtilHwp.MoveParaBegin()
                    If loopCnt >= 3 Then
                        Exit Do
                    Else
                        loopCnt += 1
                    End If
                    If otherhwp.UtilHwp.GetParaText(-1).Trim = "" Then
                        If Not otherhwp.UtilHwp.hasObjectInLine(-1) Then

                            otherhwp.UtilHwp.Delete()
                            otherhwp.UtilHwp.MoveNextPara()
                        End If
                    End If
                Loop

                ' Reverses the treat-as-character setting applied during scanning, but only in the
                ' cut copy.
                otherhwp.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False)

                targetHwpBinData = otherhwp.UtilHwp.GetData(False)
            Catch ex As System.Threading.ThreadInterruptedException
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            End Try

        End Using


        Return targetHwpBinData
    End Function

    ''' <summary>
    ''' Walks paragraphs from the end of the document to the start. When a paragraph with an object
    ''' directly precedes another one with an object, it inserts an empty paragraph after the upper
    ''' one. The walk stops at paragraph 0 or after 10000 steps.
    ''' </summary>
    Sub addNewLineBetweenTables(ByVal hwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit)

        Dim tmpPara As Integer
        Dim cnt As Integer
        Dim backTableContain As Boolean
        cnt = 0
        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
        backTableContain = False


        hwpCtrl.UtilHwp.GetPos(Nothing, tmpPara, Nothing)
        Do While tmpPara > 0

            hwpCtrl.UtilHwp.GetPos(Nothing, tmpPara, Nothing)
            If hwpCtrl.UtilHwp.hasObjectInLine(-1) Then

                ' backTableContain records whether the paragraph just below, visited in the
                ' previous step, had an object.
                If backTableContain Then
                    hwpCtrl.UtilHwp.MoveParaEnd()
                    hwpCtrl.UtilHwp.InsertEnter(True)
                    ' Moves back from the newly inserted paragraph to the current one, so the
                    ' MovePrevPara at the end of the loop continues upward without revisiting it.
                    hwpCtrl.UtilHwp.MovePrevPara()
                End If

                backTableContain = True

            Else
                backTableContain = False

            End If
            If cnt > 10000 Then
                Exit Do
            End If

            cnt = cnt + 1
            hwpCtrl.UtilHwp.MovePrevPara()
        Loop
    End Sub

#End Region



End Class
