' Builds the 관보게재문 document in pg_HwpEdit from a template, the plan data in gv_planHwpData, the
' form's inputs and the logged-in user's info. updateField picks a template by law type and
' revision type and opens it, then fills placeholders section by section: reason and main content,
' the 개정문 body, the promulgation number and date, names, and the ministry. A placeholder is either
' an Hwp field named F_… or a literal *^…^* marker; the field form is checked first where both
' exist. Whether a marker block runs depends on strEval, a text snapshot taken once right after
' the template opens. Temporary LEHwpEdit instances read and clean parts of the plan so that
' pg_HwpEdit's cursor stays where it is. The Finally block closes the loading dialog and shows the
' editor again on every path.
Imports System.Text.RegularExpressions

Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Partial Public Class frmPG
    Inherits DevExpress.XtraEditors.XtraForm

#Region "글로벌 변수 선언"

#End Region


#Region "관보게재문 통합 문서 편집 Sub"

    ''' <summary>
    ''' Fills the whole document in place and rethrows any error once the Finally block has restored
    ''' the UI; it reads txt_deptDescList, dt_ancDate and txt_ancNo as well as the gv_ globals.
    ''' </summary>
    Public Sub updateField()
        Dim rs As String = ""
        Dim emptyDoc As Boolean = False
        Dim pgHead As String = ""

        emptyDoc = False

        ' rs starts as the raw department text; F_국무위원_장관 uses it unchanged, and it is stripped of
        ' title words before the other ministry fields use it.
        rs = txt_deptDescList.Text
        pgHead = ""

        ' A Nothing title shows as an empty first line above the status text.
        Dim lawTile As String = String.Format("{0}" & vbCrLf & "관보게재문 문서를 작성하고 있습니다.", If(IsNothing(gv_lawTitle), "", gv_lawTitle.ToString))

        LoadingHelper.NowLoading("문서작성", lawTile, False, False)

        Try

            ' The editor stays hidden while it is filled; Finally shows it again, including after
            ' the early exit below and after exceptions.
            pg_HwpEdit.Visible = False

            ' The progress values 10 to 90 are fixed milestones, not measured work.
            LoadingHelper.ProgressBarPerformStep(10, "")

            Dim pgTempletName As String = GetPgDocPath(gv_lawTypeSub, gv_revType)

            ' An empty name means no template fits; Exit Sub inside Try still runs Finally, so the
            ' dialog closes and the editor reappears unchanged.
            If pgTempletName = "" Then Exit Sub

            ' The two open-mode flags are combined with Or, so the template opens with both 임시파일
            ' and 기존파일 set.
            pg_HwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), pgTempletName), UtilHwpCtrl.OpenModeType.임시파일 Or UtilHwpCtrl.OpenModeType.기존파일, True)

            pg_HwpEdit.UtilHwp.getPageDefInfo(True)
            pg_HwpEdit.UtilHwp.ShowPaperLayout(UtilHwpCtrl.ZOOMSHOWTYPE.용지기준)

            ' revPlanHwp extracts the named sections of the plan; every later getContentsData call
            ' passes gv_planHwpData and size 11.
            Dim revPlanHwp As New HwpRevisedLawPlan(MainLawData.LawContentPlanType, gv_lawTitle, gv_lawTypeTop, gv_lawTypeSub, "", gv_revType, "")


            Dim lawContents As String

            LoadingHelper.ProgressBarPerformStep(20, "")


            LoadingHelper.ProgressBarPerformStep(30, "")


            ' Every later Contains test uses this snapshot, so it reflects the template as opened
            ' and ignores text inserted afterwards.
            Dim strEval As String = pg_HwpEdit.UtilHwp.GetText(False)
            Dim strRevd As String = "개정"


            ' strRevd defaults to 개정; 제정 and 폐지제정 map to 제정, and 폐지 maps to 폐지. It feeds the ◇
            ' headings and *^제정(개정)^*.
            If gv_revType = LawRevType.제정 Or gv_revType = LawRevType.폐지제정 Then
                strRevd = "제정"
            ElseIf gv_revType = LawRevType.폐지 Then
                strRevd = "폐지"
            End If


            ' lawContents later fills F_주요내용 or *^주요내용^*.
            lawContents = revPlanHwp.getContentsData(gv_planHwpData, RevionPlanContextType.개정이유_및_주요내용, 11, False)


            '------------------------------------------------------------------------------------
            Dim isExistCreaRevd As Boolean = False  ' 제정이유 및 주요내용 존재유무
            Dim isFoundhead As Boolean = False

            ' A non-negative start means the plan has this section; the scan below walks backwards
            ' from it to the nearest non-blank paragraph to see whether that heading names both
            ' reason and main content.
            If revPlanHwp.m_cont_para_beg >= 0 Then     ' <- 개정이유 및 주요내용이 존재하면

                isExistCreaRevd = True

                ' A separate editor loads a copy of the plan so that scanning does not move
                ' pg_HwpEdit's cursor; Finally disposes of it.
                Dim tmpHwpCtrl As New LEHwpEdit

                Try
                    Dim selText As String

                    tmpHwpCtrl.UtilHwp.SetData(gv_planHwpData, False)

                    tmpHwpCtrl.UtilHwp.SetPos(0, revPlanHwp.m_cont_para_beg, 0)

                    Do While True

                        selText = tmpHwpCtrl.UtilHwp.GetParaText(-1)

                        If selText.Trim.Length > 0 Then

                            ' IndexOf must be greater than 0, so the phrase has to come after the
                            ' first character: "개정이유 및 주요내용" matches at index 2, but a line that
                            ' starts with "이유 및 주요" does not count.
                            If selText.IndexOf("이유 및 주요") > 0 Then
                                isFoundhead = True
                            End If

                            ' The loop stops at the first non-blank paragraph whether or not it
                            ' matched.
                            Exit Do

                        End If

                        ' Blank paragraphs are skipped by stepping back one paragraph at a time.
                        tmpHwpCtrl.UtilHwp.MovePrevPara()


                    Loop
                Catch ex As Exception
                    ' The error is logged and rethrown, so the outer Catch and Finally still run.
                    UtilLog.DateLog(ex)
                    Throw ex
                Finally
                    tmpHwpCtrl.Dispose()
                End Try
            End If
            '------------------------------------------------------------------------------------

            Dim contentInfo As String = revPlanHwp.getContentsData(gv_planHwpData, RevionPlanContextType.BODY_REASON, 11, False)


            ' The reason goes in place of *^이유내용^*, the 주요내용 in place of *^주요내용^*. A presidential
            ' decree with no reason found falls back to the reason text that excludes the government part.
            If gv_lawTypeSub = LawType.대통령령 AndAlso (contentInfo Is Nothing OrElse UtilHwpCtrl.getHwpText(contentInfo).Trim.Length = 0) Then
                contentInfo = revPlanHwp.getContentsData(gv_planHwpData, RevionPlanContextType.개정이유_정부제외, 11, False)
            End If

            ' When the template has this field, the *^이유내용^* marker branch is skipped.
            If pg_HwpEdit.UtilHwp.IsExistField("F_개정이유 및 주요내용") Then
                pg_HwpEdit.UtilHwp.MoveToField("F_개정이유 및 주요내용")

                ' When a reason has text, the reason heading goes in the current cell, two rows are
                ' appended, the text fills the next cell, and "◇주요내용" heads the cell after that.
                ' Otherwise only a heading is written.
                If UtilHwpCtrl.getHwpText(contentInfo).Trim.Length > 0 Then

                    pg_HwpEdit.UtilHwp.InsertText(String.Format("◇{0}이유", strRevd))
                    pg_HwpEdit.UtilHwp.AppendRow()
                    pg_HwpEdit.UtilHwp.AppendRow()
                    pg_HwpEdit.UtilHwp.NextRowCell()
                    ' The font is set before InsertData so that the inserted reason text takes
                    ' size 11 in ShinMyungJo.
                    pg_HwpEdit.UtilHwp.hwpCtrlSetFont(11, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                    pg_HwpEdit.UtilHwp.InsertData(contentInfo)

                    ' SelectAll applies line spacing 190 to the whole document, not just the new
                    ' text; Cancel drops the selection so that NextRowCell moves from the cell
                    ' cursor.
                    pg_HwpEdit.UtilHwp.SelectAll()
                    pg_HwpEdit.UtilHwp.setLineSpacing(190, "")
                    pg_HwpEdit.UtilHwp.Cancel()

                    pg_HwpEdit.UtilHwp.NextRowCell()
                    pg_HwpEdit.UtilHwp.InsertText("◇주요내용")
                Else
                    ' With no reason text, the heading depends on the earlier scan. For 개정:
                    ' section found with a combined heading gives "◇개정이유 및 주요내용", section found
                    ' without one gives "◇주요내용", and no section gives "◇개정이유".
                    If isExistCreaRevd Then
                        If isFoundhead Then
                            pg_HwpEdit.UtilHwp.InsertText(String.Format("◇{0}이유 및 주요내용", strRevd))
                        Else
                            pg_HwpEdit.UtilHwp.InsertText("◇주요내용")
                        End If
                    Else
                        pg_HwpEdit.UtilHwp.InsertText(String.Format("◇{0}이유", strRevd))
                    End If
                End If

            ElseIf strEval.Contains("*^이유내용^*") = True Then


                ' findText puts the cursor on the marker, and contentInfo is inserted there.
                pg_HwpEdit.UtilHwp.findText("*^이유내용^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")
                pg_HwpEdit.UtilHwp.InsertData(contentInfo)

                pg_HwpEdit.UtilHwp.SelectAll()
                pg_HwpEdit.UtilHwp.setLineSpacing(190, "")

            End If

            ' The field again takes priority over the *^주요내용^* marker.
            If pg_HwpEdit.UtilHwp.IsExistField("F_주요내용") Then
                pg_HwpEdit.UtilHwp.MoveToField("F_주요내용")
                pg_HwpEdit.UtilHwp.InsertData(lawContents)

                pg_HwpEdit.UtilHwp.SelectAll()
                pg_HwpEdit.UtilHwp.setLineSpacing(190, "")

            ElseIf strEval.Contains("*^주요내용^*") = True Then

                pg_HwpEdit.UtilHwp.findText("*^주요내용^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")
                pg_HwpEdit.UtilHwp.InsertData(lawContents)

                pg_HwpEdit.UtilHwp.SelectAll()
                pg_HwpEdit.UtilHwp.setLineSpacing(190, "")

            End If

            Dim leftM, rightM, topM, bottomM, headerM, footerM, pageNumDisplayLoc, innerM, gutterType As Integer

            ' The page settings are read and written back unchanged, except that the page number
            ' is placed at 오른쪽위쪽에.
            pg_HwpEdit.UtilHwp.getPageSizeInfo(leftM, rightM, topM, bottomM, _
                                 headerM, footerM, pageNumDisplayLoc, innerM, gutterType)
            pg_HwpEdit.UtilHwp.setPageSizeInfo(leftM, rightM, topM, bottomM, _
                                 headerM, footerM, pageNumDisplayLoc, innerM, gutterType, UtilHwpCtrl.PAGE_NUMBER_HALL.오른쪽위쪽에)

            LoadingHelper.ProgressBarPerformStep(40, "")

            ' The 부칙 marker is filled with empty data.
            If strEval.Contains("*^부칙^*") = True Then

                pg_HwpEdit.UtilHwp.findText("*^부칙^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")
                pg_HwpEdit.UtilHwp.InsertData("")

            End If

            If strEval.Contains("*^개정문^*") = True Then

                Dim bMoveUnit As Boolean = False

                Dim strCreaRevBody As String

                ' getContentsData can set bMoveUnit; when it is True, the body is cleaned in a
                ' temporary editor before insertion.
                strCreaRevBody = revPlanHwp.getContentsData(gv_planHwpData, RevionPlanContextType.개정문, 11, True, bMoveUnit)

                pg_HwpEdit.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")

                If bMoveUnit = True Then


                    Dim tmpHwp As New LEHwpEdit

                    Try

                        With tmpHwp
                            ' The template's page definition is copied so that
                            ' SetPagedefFromTempletDoc below gives matching tables the template
                            ' layout.
                            .UtilHwp.DefaultTempletPageDef = pg_HwpEdit.UtilHwp.DefaultTempletPageDef
                            .UtilHwp.SetData(strCreaRevBody, False)
                            .UtilHwp.MoveFileTop()
                            .UtilHwp.SelectAll()
                            .UtilHwp.setFontSize(11, "")
                        End With

                        Dim lsTbPos As New List(Of HwpCtrlPos)

                        tmpHwp.UtilHwp.getTbCtrlPos(lsTbPos, False)
                        ' Tables are visited from last to first, so deleting a paragraph for one
                        ' table cannot shift the stored positions of tables still to visit.
                        lsTbPos.Reverse()

                        Dim firstStr As String = tmpHwp.UtilHwp.GetParaText(-1)

                        For Each ctrlPos As HwpCtrlPos In lsTbPos


                            tmpHwp.SetPos(ctrlPos.List, ctrlPos.Para, ctrlPos.Pos)

                            firstStr = tmpHwp.UtilHwp.GetFirstTextInTable

                            ' Tables whose first text matches DOC_AT_INDEX_SYMBOL_INTEXT get font
                            ' size 11 and the template page definition.
                            If Regex.IsMatch(firstStr, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then

                                With tmpHwp
                                    .UtilHwp.SetFontbyTable(ctrlPos, 11)

                                    .UtilHwp.SetPagedefFromTempletDoc(ctrlPos.List, ctrlPos.Para, ctrlPos.Pos)
                                End With
                            Else


                                ' Spaces are removed first, so "담당과 의안소관부서명" becomes "담당과의안소관부서명"
                                ' and matches; at least one character must come before the phrase,
                                ' and the paragraph holding that table is deleted.
                                If Regex.IsMatch(Regex.Replace(firstStr, " ", "").Trim.ToString, ".+(의안소관부서명)") Then

                                    With tmpHwp

                                        .SetPos(ctrlPos.List, ctrlPos.Para, ctrlPos.Pos)
                                        .UtilHwp.deletePara(True)
                                    End With

                                End If

                            End If

                        Next

                        ' The cleaned body is serialized after the table pass; the blank-paragraph
                        ' pass below serializes it again.
                        strCreaRevBody = tmpHwp.UtilHwp.GetData(False)

                    Catch ex As Exception
                        ' tmpHwp is disposed here only on failure; on success it carries on into
                        ' the next block, whose Finally disposes of it.
                        tmpHwp.Dispose()
                        Throw ex
                    End Try

                    Try

                        tmpHwp.UtilHwp.MoveParaBegin()


                        ' lastPara is read before any deletion and is the loop's normal stop
                        ' point.
                        Dim lastPara As Integer = tmpHwp.UtilHwp.getLastPara()

                        Dim curPara As Integer
                        Dim errcnt As Integer = 0
                        Dim errPara As Integer

                        ' Blank paragraphs are deleted while the cursor walks forward. The loop
                        ' ends at lastPara, after more than 100 visits past lastPara, or when
                        ' errPara (the previous index) equals the current one and the cursor has
                        ' not advanced.
                        Do While True

                            curPara = tmpHwp.UtilHwp.GetPara

                            If tmpHwp.UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                                tmpHwp.UtilHwp.Delete()
                            End If

                            If lastPara = curPara Then
                                Exit Do
                            ElseIf lastPara < curPara Then
                                errcnt = errcnt + 1

                                If errcnt > 100 Then
                                    Exit Do
                                End If
                            Else
                                If errPara = curPara Then
                                    Exit Do
                                Else
                                    errPara = curPara
                                End If

                                tmpHwp.UtilHwp.MoveNextPara()
                            End If
                        Loop

                        strCreaRevBody = tmpHwp.UtilHwp.GetData(False)
                    Catch ex As Exception
                        Throw ex
                    Finally
                        tmpHwp.Dispose()
                    End Try

                    ' A section break after the marker paragraph starts the inserted body in its
                    ' own section; the marker is then found again because the cursor has moved.
                    pg_HwpEdit.UtilHwp.MoveParaEnd()
                    pg_HwpEdit.UtilHwp.BreakSection()
                End If

                pg_HwpEdit.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")
                pg_HwpEdit.UtilHwp.InsertData(strCreaRevBody)

                pg_HwpEdit.UtilHwp.SelectAll()
                pg_HwpEdit.UtilHwp.setLineSpacing(190, "")

            End If

            ' *^개정안^* gets the same 개정문 content without bMoveUnit, so it skips the table and
            ' blank-paragraph cleaning.
            If strEval.Contains("*^개정안^*") = True Then

                pg_HwpEdit.UtilHwp.findText("*^개정안^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")

                Dim strCreaRevBody As String

                strCreaRevBody = revPlanHwp.getContentsData(gv_planHwpData, RevionPlanContextType.개정문, 11, True)

                pg_HwpEdit.UtilHwp.InsertData(strCreaRevBody)

            End If


            ' The same GetFwPgReasonGb value fills F_이유구분 later.
            pg_HwpEdit.UtilHwp.replaceAllText("*^이유구분^*", GetFwPgReasonGb(gv_revType), True)

            LoadingHelper.ProgressBarPerformStep(50, "")

            ' The 관보게재문 schedule date is set on MainLawData before dt_ancDate is copied into
            ' lc_ancYd and parsed below.
            LawUtilComWork.SetLawANCScheduleDate(MainLawData, LawGubun.관보게재문)

            lc_ancYd.Text = dt_ancDate.Text


            Dim arDt As Date = UtilString.toDateFormat(dt_ancDate.Text)
            ' Single-digit months and days get an extra space before the number: month 3 and day 5
            ' end as "년  3월  5일", while month 11 and day 25 end as "년 11월 25일".
            Dim useImprintDate As String = arDt.Year & "년 "

            If arDt.Month < 10 Then
                useImprintDate = useImprintDate & " "
            End If

            useImprintDate = useImprintDate & arDt.Month & "월 "

            If arDt.Day < 10 Then
                useImprintDate = useImprintDate & " "
            End If

            useImprintDate = useImprintDate & arDt.Day & "일"

            Dim strsjhead As String = ""

            ' For 국무총리 the committee name is joined with EfSecondName, and for 국무위원 with
            ' AgendaFirstName; any other value leaves it empty.
            Select Case LawEditorProgramInfo.LawUserInfo.SetCommittee

                Case "국무총리"
                    strsjhead = String.Format("{0} {1}", LawEditorProgramInfo.LawUserInfo.SetCommittee, LawEditorProgramInfo.LawUserInfo.EfSecondName)
                Case "국무위원"
                    strsjhead = String.Format("{0} {1}", LawEditorProgramInfo.LawUserInfo.SetCommittee, LawEditorProgramInfo.LawUserInfo.AgendaFirstName)

            End Select

            LoadingHelper.ProgressBarPerformStep(70, "")

            LoadingHelper.ProgressBarPerformStep(90, "")

            ' strMsg fills *^의결내용^*: laws say they were passed by the National Assembly, and
            ' presidential decrees say they went through the Cabinet meeting.
            Dim strMsg As String = "국회에서 의결된"

            If gv_lawTypeSub = LawType.대통령령 Then
                strMsg = "국무회의의 심의를 거친"
            End If

            If strEval.Contains("*^공포번호^*") = True Then

                pg_HwpEdit.UtilHwp.findText("*^공포번호^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "")
                ' Length is tested before Trim, so input made only of spaces yields an empty
                ' number; an empty box leaves seven spaces in place of the number.
                If txt_ancNo.Text.Length > 0 Then
                    pg_HwpEdit.UtilHwp.replaceAllText("*^공포번호^*", txt_ancNo.Text.Trim, True)
                Else
                    pg_HwpEdit.UtilHwp.replaceAllText("*^공포번호^*", "       ", True)
                End If

            End If


            Dim tmpTitle As String = "대통령"
            Dim tmpName As String = LawEditorProgramInfo.LawUserInfo.EfFirstName

            ' getRepTilteNName gets the default title and the user's name, and the values of
            ' tmpTitle and tmpName after the call feed the replacements below.
            getRepTilteNName(tmpTitle, tmpTitle, tmpName)

            Dim tmpSecondTitle As String = "국무총리"
            Dim tmpSecondName As String

            tmpSecondName = LawEditorProgramInfo.LawUserInfo.EfSecondName

            getRepTilteNName(tmpSecondTitle, tmpSecondTitle, tmpSecondName)

            pg_HwpEdit.UtilHwp.replaceAllText("*^의결내용^*", strMsg, True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^법령명^*", gv_lawTitle, True)

            pg_HwpEdit.UtilHwp.replaceAllText("*^제개정구분^*", UtilContents.getRevTypeStr(gv_revType), True)
            ' The marker is replaced as text only when MoveToField with that name returns False.
            If Not pg_HwpEdit.AxHwpCtrl1.MoveToField("*^대통령명칭^*") Then
                pg_HwpEdit.UtilHwp.replaceAllText("*^대통령명칭^*", SetPersonNameBlank(ReplaceCarrigeReturn(tmpTitle), 2, False), True)
            End If
            pg_HwpEdit.UtilHwp.replaceAllText("*^대통령명^*", SetPersonNameBlank(tmpName, 2, True), True)
            If Not pg_HwpEdit.AxHwpCtrl1.MoveToField("*^국무총리명칭^*") Then
                pg_HwpEdit.UtilHwp.replaceAllText("*^국무총리명칭^*", ReplaceCarrigeReturn(tmpSecondTitle), True)
            End If
            pg_HwpEdit.UtilHwp.replaceAllText("*^국무총리명^*", SetPersonNameBlank(tmpSecondName, 1, True), True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^공포일자^*", useImprintDate, True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^법령종류약어^*", UtilContents.getLawTypeAdditionalDesc(gv_lawTypeTop, gv_lawTypeSub, ""), True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^법령_제개정구분^*", UtilContents.getRevDocTitle(gv_lawTitle, gv_lawTypeTop, gv_lawTypeSub, "", gv_revType, False), True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^제정(개정)^*", strRevd, True)
            pg_HwpEdit.UtilHwp.replaceAllText("*^기관명^*", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus, True)

            ' F_기관명제공 takes the form "<agency 제공>", using EfThirdApparatus.
            pg_HwpEdit.UtilHwp.FieldInsertText("F_기관명제공", String.Format("<{0} 제공>", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus))

            ' The header text is padded with spaces for layout: 법률 by default, 대통령령 for
            ' presidential decrees.
            Dim tmpLawTypeSubHead As String = "법          률"

            If gv_lawTypeSub = LawType.대통령령 Then
                tmpLawTypeSubHead = "대  통  령  령"
            End If

            pg_HwpEdit.UtilHwp.replaceAllText("*^법령종류헤더^*", tmpLawTypeSubHead, True)

            If pg_HwpEdit.UtilHwp.IsExistField("F_국무위원_장관") Then

                ' Under 총리령, F_국무위원_장관 gets rs as is; every other type appends "장관".
                If gv_lawTypeSub = LawType.총리령 Then
                    pg_HwpEdit.UtilHwp.FieldInsertText("F_국무위원_장관", rs)
                Else
                    pg_HwpEdit.UtilHwp.FieldInsertText("F_국무위원_장관", rs & "장관")
                End If

            End If

            ' The title words are stripped in order: "행정안전부장관 소관" loses 장관, then 소관, and is
            ' trimmed to "행정안전부".
            rs = rs.Replace("국무총리", "").Replace("국무위원", "").Replace("장관", "").Replace("소관", "").Trim()
            pgHead = pgHead.Replace("국무총리", "").Replace("국무위원", "").Replace("장관", "").Replace("소관", "").Trim()

            If pg_HwpEdit.UtilHwp.IsExistField("F_국무위원장관") Then

                ' Central-ministry users with no department text fall back to their own
                ' organization name.
                If rs.Trim.Length = 0 AndAlso _
                   (LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or _
                    LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관") Then
                    rs = LawEditorProgramInfo.LawUserInfo.SelfOrgName
                End If

                updateMinisterDeptInfo(pg_HwpEdit, rs, pgHead)

                pg_HwpEdit.UtilHwp.MoveFileTop()

            Else

                pg_HwpEdit.UtilHwp.FieldInsertText("F_국무위원호칭", rs)
                pg_HwpEdit.UtilHwp.FieldInsertText("F_국무위원명", pgHead)
                pg_HwpEdit.UtilHwp.FieldInsertText("F_국무위원기관명", rs)

            End If

            ' tmpDeptName starts as the cleaned rs and later drives *^법규구분상세^*.
            Dim tmpDeptName As String = rs

            '--------------------------------------------------------------------------------------
            If strEval.Contains("*^국무위원호칭^*") = True Then

                Dim tmpMsg As String = ""

                ' 총리령 always reads 국무총리. Otherwise a name not ending in 부 goes through
                ' getRepDeptName, and a result ending in 부 gets "장관" appended, so "기획재정부" becomes
                ' "기획재정부장관".
                If gv_lawTypeSub = LawType.총리령 Then
                    tmpMsg = "국무총리"
                Else
                    If rs.Trim.EndsWith("부") = False Then

                        getRepDeptName(rs.Trim, tmpDeptName, tmpMsg, "")

                        If tmpDeptName.Trim.Length = 0 Then
                            tmpDeptName = rs
                        End If
                    End If


                    If tmpDeptName.Trim.EndsWith("부") Then
                        tmpMsg = tmpDeptName.Trim & "장관"
                    Else
                        tmpMsg = tmpDeptName.Trim
                    End If

                End If


                ' Columns are merged only when the marker is found, the title has at least 7
                ' characters and the cursor's list is above 1: "기획재정부장관" (7) triggers it, "국무총리"
                ' (4) does not.
                If pg_HwpEdit.UtilHwp.findText("*^국무위원호칭^*", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.ALL, "") = True AndAlso tmpMsg.Trim.Length >= 7 Then

                    '//문서 시작에서 부터 찾는다.
                    If pg_HwpEdit.UtilHwp.GetList > 1 Then

                        pg_HwpEdit.UtilHwp.MergeCols(1)
                    End If

                End If

                ' Every occurrence is replaced after any merge.
                pg_HwpEdit.UtilHwp.replaceAllText("*^국무위원호칭^*", tmpMsg.Trim, True)

            End If
            '-End------------------------------------------------------------------------------

            '' 법규구분상세 
            Dim tmpLawInfoSubHead As String = UtilContents.getLawSubTypeFullDesc(gv_lawTypeSub, tmpDeptName, "")

            pg_HwpEdit.UtilHwp.replaceAllText("*^법규구분상세^*", tmpLawInfoSubHead, True)

            ' Line breaks are removed from the title; the _낫 field wraps it in 「」.
            pg_HwpEdit.UtilHwp.FieldInsertText("F_법령명", Replace(gv_lawTitle, vbCrLf, ""))
            pg_HwpEdit.UtilHwp.FieldInsertText("F_법령명_낫", "「" & Replace(gv_lawTitle, vbCrLf, "") & "」")

            ' F_개정안 and F_공포번호 are cleared; the number itself went only to the *^공포번호^* marker.
            pg_HwpEdit.UtilHwp.FieldInsertText("F_개정안", "")

            pg_HwpEdit.UtilHwp.FieldInsertText("F_기관명", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)

            pg_HwpEdit.UtilHwp.FieldInsertText("F_기관명소관", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)

            pg_HwpEdit.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)
            pg_HwpEdit.UtilHwp.FieldInsertText("F_기관장명", SetPersonNameBlank(LawEditorProgramInfo.LawUserInfo.EfThirdName, 1, True))

            pg_HwpEdit.UtilHwp.FieldInsertText("F_공포번호", "")
            ' The year comes from dt_ancDate, the same date used for 공포일자.
            pg_HwpEdit.UtilHwp.FieldInsertText("F_공포연도", arDt.Year.ToString)

            pg_HwpEdit.UtilHwp.FieldInsertText("F_제개정구분", UtilContents.getRevTypeStr(gv_revType))

            pg_HwpEdit.UtilHwp.FieldInsertText("F_공포일자", useImprintDate)
            pg_HwpEdit.UtilHwp.FieldInsertText("F_이유구분", GetFwPgReasonGb(gv_revType))

            ' These fields use EfFirstName and EfSecondName directly, not the names returned by
            ' getRepTilteNName.
            pg_HwpEdit.UtilHwp.FieldInsertText("F_대통령명", SetPersonNameBlank(LawEditorProgramInfo.LawUserInfo.EfFirstName, 2, True))
            pg_HwpEdit.UtilHwp.FieldInsertText("F_국무총리명", SetPersonNameBlank(LawEditorProgramInfo.LawUserInfo.EfSecondName, 1, True))

            pg_HwpEdit.UtilHwp.FieldInsertText("F_법령안법령종류", tmpLawInfoSubHead)
            ' The selection is dropped and the view returns to the top of the document before the
            ' page layout is shown again.
            pg_HwpEdit.UtilHwp.Cancel()
            pg_HwpEdit.UtilHwp.MoveFileTop()

            pg_HwpEdit.UtilHwp.ShowPaperLayout(UtilHwpCtrl.ZOOMSHOWTYPE.용지기준)

            If emptyDoc = True Then

                MessageBox.Show("법령안 개정문 별지 중 속성이 ""어울림""으로 설정된 표가 존재합니다." & vbCrLf & _
                                "속성이 ""어울림""일 경우 관보게재문 작성시 일부 내용이 누락되거나 문서를 잘못 작성할 수 있습니다." & vbCrLf & _
                                "표의 속성을 ""자리차지""로 변경해 주시기 바랍니다. ", "법령안편집기")

            End If

        Catch ex As Exception

            ' The caller gets the exception only after Finally has closed the dialog and shown the
            ' editor.
            Throw ex
        Finally
            LoadingHelper.LoadingClose()
            pg_HwpEdit.Visible = True
        End Try
    End Sub

#End Region


End Class
