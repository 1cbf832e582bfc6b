' Fills a municipal-ordinance (조례) PG document, held in PgHwpCtrl, with sections taken from the
' plan document and with title, date and office details. UpdateField first lets the base class do
' its work. It then pulls the reason, summary and command sections out of the plan into private
' holders, reformats each in a scratch LEHwpEdit, and pastes them into named fields or into
' *^...^* text placeholders. SetPGLawTitleInfo and SetFWLawTitleInfo fill the remaining
' placeholders from LawTitle, the notice number and date, and LawEditorProgramInfo.LawUserInfo.
' Most other members pass straight through to PGDocumentUtil.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure

''' <summary>
''' 조례란 클래스를 제공한다.
''' </summary>
Public Class PGDocumentADR
    Inherits PGDocumentUtil
    Implements IPGDocumentUtil

#Region "생성자"

    ''' <summary>
    ''' Builds an ordinance utility. The base is built with Nothing, and the given RevCoreData,
    ''' which may itself be Nothing, is stored only after LawTypeTop has been set to ADR.
    ''' </summary>
    Public Sub New(Optional ByVal revCoreData As RevCoreData = Nothing)
        MyBase.New(Nothing)
        Try
            MyBase.LawTypeTop = LawTopType.ADR
            MyBase.RevCoreData = revCoreData

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "공통메서드"
    ''' <summary>
    ''' 문서본문의 컨텐츠 리스트를 초기화한다.
    ''' </summary>
    Public Overloads Sub InitContents(Optional ByVal revCoreData As RevCoreData = Nothing) Implements IPGDocumentUtil.InitContents
        ' The caller's revCoreData is ignored: the base InitContents always receives Nothing here.
        MyBase.InitContents(Nothing)
    End Sub


    ''' <summary>
    ''' PG문서에 법령정보를 설정한다.
    ''' </summary>
    Public Overloads Sub SetMetaData(ByVal revCoreData As RevCoreData, _
                                     Optional ByVal strSavePath As String = "", Optional dtANC As String = "") Implements IPGDocumentUtil.SetMetaData

        MyBase.SetMetaData(revCoreData, strSavePath, dtANC)
    End Sub


    ''' <summary>
    ''' PG문서에 법령정보를 설정한다.
    ''' </summary>        
    Public Overloads Sub SetMetaData(ByVal GZT_SEQ As String, ByVal LS_NM As String, ByVal REV_TYPE As String, ByVal LS_CLS_NM As String, _
                                       ByVal ANC_NO As String, ByVal ANC_YD As String, ByVal CPT_OFI_ORG_NM As String) Implements IPGDocumentUtil.SetMetaData

        MyBase.SetMetaData(GZT_SEQ, LS_NM, REV_TYPE, LS_CLS_NM, ANC_NO, ANC_YD, CPT_OFI_ORG_NM)
    End Sub

    ''' <summary>
    ''' 조례의 누름 필드에 데이터를 입력한다.
    ''' </summary>
    Public Overloads Sub UpdateField(Optional ByVal DevideDocPlan As Boolean = True, Optional ByVal isFW As Boolean = False) Implements IPGDocumentUtil.UpdateField
        ' The base UpdateField runs before anything below, so the PG document and the plan data it
        ' prepares are in place before the ordinance-specific sections are inserted.
        MyBase.UpdateField(DevideDocPlan, isFW)
        ' Scratch editor used to load each extracted section, read its plain text, resize fonts
        ' and strip tables before pasting. It is disposed in the Finally block whatever happens.
        Dim templetHWP As New LEHwpEdit
        Try
            'Plan문서에서 개정문,부칙,개정안,주요내용,이유내용의 데이터를 추출하여 시행문서에 입력
            Dim pnList As Array = System.Enum.GetValues(GetType(RevionPlanContextType)).Cast(Of RevionPlanContextType)().Distinct().ToArray()
            ' When DevideDocPlan is False, nothing is extracted here and the section holders keep
            ' whatever they held before this call. The checks further down then work from that
            ' earlier text.
            If DevideDocPlan = True Then
                ' Only the Case blocks with a body do anything. A Visual Basic Case with no
                ' statements exits the Select without running the following Case, so those
                ' sections are not read.
                For Each pn In pnList
                    Select Case CType(pn, RevionPlanContextType)
                        '조례에서는 개정문이 없다.
                        Case RevionPlanContextType.Mainlaw_RevDoc
                        Case RevionPlanContextType.Mainlaw_Summary
                        Case RevionPlanContextType.Mainlaw_Sub
                        Case RevionPlanContextType.MainLaw_Rev_Sub
                        Case RevionPlanContextType.ByLaw_Reason
                            ''세부내용이 담긴다.
                        Case RevionPlanContextType.Bylaw_RevDoc
                        Case RevionPlanContextType.ByLaw_Sub
                        Case RevionPlanContextType.ByLaw_Rev_Sub
                        Case RevionPlanContextType.ByLaw_Summary
                        Case RevionPlanContextType.Mainlaw_Reason
                        Case RevionPlanContextType.BDForm_Reason
                            With _BodyreasonHwpData
                                ' The begin and end paragraphs are read from _HwpLawReviedPlan
                                ' right after getContentsData, so they belong to the section just
                                ' extracted. Each later extraction replaces them.
                                .RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData(), CType(pn, RevionPlanContextType), 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = CType(pn, RevionPlanContextType)
                                .RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end
                                ' The section is loaded into the scratch editor and selected as a
                                ' whole, so that RevPlanContextText holds its plain text. That
                                ' text is what the length tests below use to decide whether a
                                ' section was found.
                                templetHWP.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                templetHWP.UtilHwp.SelectAll()
                                .RevPlanContextText = templetHWP.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.BDForm_PGReason
                            With _BodyreasonPGHwpData
                                ' Same extraction as the general reason above, but kept in
                                ' _BodyreasonPGHwpData. Below, this PG-specific reason wins
                                ' whenever its text is not empty.
                                .RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData(), CType(pn, RevionPlanContextType), 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = CType(pn, RevionPlanContextType)
                                .RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end
                                templetHWP.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                templetHWP.UtilHwp.SelectAll()
                                .RevPlanContextText = templetHWP.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.BDForm_PGSummary
                        Case RevionPlanContextType.BDForm_Summary
                            With _BodySummaryHwpData
                                ' Only BDForm_Summary fills the summary holder. Its HWP data is
                                ' what the F_주요내용 field or the *^주요내용^* placeholder receives
                                ' later.
                                .RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData(), CType(pn, RevionPlanContextType), 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = CType(pn, RevionPlanContextType)
                                .RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end
                                templetHWP.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                templetHWP.UtilHwp.SelectAll()
                                .RevPlanContextText = templetHWP.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.BDForm_Sub
                        Case RevionPlanContextType.BDRule_Sub
                        Case RevionPlanContextType.CMD_Ent
                            ''개정안 데이터 처리
                            With _CommandEntHwpData
                                ' The command-entry section feeds both the *^개정문^* and the *^개정안^*
                                ' placeholders below.
                                .RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData(), CType(pn, RevionPlanContextType), 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = CType(pn, RevionPlanContextType)

                                .RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end
                                templetHWP.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                ' The whole block, from paragraph 0 to the last paragraph, is set
                                ' to font size 11 before the text is read. The stored text
                                ' therefore comes from the resized content, but
                                ' RevPlanContextHwpData keeps the original formatting.
                                templetHWP.UtilHwp.SelectBlockEtoE(0, templetHWP.UtilHwp.getLastPara)
                                templetHWP.UtilHwp.setFontSize(11, "")
                                .RevPlanContextText = templetHWP.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.InstDeleted_Sub
                        Case RevionPlanContextType.Suppliment
                        Case RevionPlanContextType.Suppliment_Sub
                        Case RevionPlanContextType.App_type_form

                    End Select
                Next
            End If
            'F_개정이유 및 주요내용 필드 삽입
            If PgHwpCtrl.UtilHwp.IsExistField("F_개정이유 및 주요내용") Then
                ' Or does not short-circuit, so both RevPlanContextText values are read and
                ' neither may be Nothing. Either one being non-empty leads to the table layout
                ' below.
                If (_BodyreasonPGHwpData.RevPlanContextText.Length > 0 Or _BodyreasonHwpData.RevPlanContextText.Length > 0) Then
                    ' The PG-specific reason is preferred. If its text is "" but the general
                    ' reason has text, the general reason's HWP data is used. IIf evaluates both
                    ' branches, which is harmless here because both are plain property reads.
                    Dim ReasonData As String = IIf(_BodyreasonPGHwpData.RevPlanContextText.Length > 0, _BodyreasonPGHwpData.RevPlanContextHwpData, _BodyreasonHwpData.RevPlanContextHwpData)
                    With PgHwpCtrl
                        .UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        ' Inside the field's table, the heading goes in the current cell. Two rows
                        ' are appended, the reason goes in the next cell, and the 주요내용 heading
                        ' goes in the cell after that.
                        .UtilHwp.InsertText(String.Format("◇{0}이유", RevisionTypeDescOfIssue.ToString()))
                        .UtilHwp.AppendRow()
                        .UtilHwp.AppendRow()
                        .UtilHwp.NextRowCell()
                        .UtilHwp.InsertData(ReasonData)
                        ' Line spacing 190 is applied to the whole document, not just the inserted
                        ' reason. Cancel then drops the selection so that NextRowCell moves from
                        ' the cursor rather than acting on a selected block.
                        .UtilHwp.SelectAll()
                        .UtilHwp.setLineSpacing(190, "")
                        .UtilHwp.Cancel()

                        .UtilHwp.NextRowCell()
                        .UtilHwp.InsertText("◇주요내용")
                    End With

                Else

                    'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출을 못했을때  시행문서에서 텍스트 추출.
                    If _HwpLawReviedPlan.m_cont_para_beg >= 0 Then
                        PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")

                        Dim strText As String = PgHwpCtrl.UtilHwp.GetText(False)

                        ' Any match counts, including one at position 0.
                        If (strText.IndexOf("이유 및 주요") >= 0) Then
                            ' Any field text containing "이유 및 주요" gets the combined heading, e.g.
                            ' "◇일부개정이유 및 주요내용" when RevisionTypeDescOfIssue is 일부개정. All other
                            ' text gets only "◇주요내용".
                            PgHwpCtrl.UtilHwp.InsertText(String.Format("◇{0}이유 및 주요내용", RevisionTypeDescOfIssue.ToString))
                        Else
                            PgHwpCtrl.UtilHwp.InsertText("◇주요내용")
                        End If
                    Else
                        PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        ' With a negative begin paragraph, only the reason heading is written and
                        ' no content follows it.
                        PgHwpCtrl.UtilHwp.InsertText(String.Format("◇{0}이유", RevisionTypeDescOfIssue.ToString))
                    End If
                End If

                'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출을 못했을때  시행문서에서 텍스트 추출.
            ElseIf (AllPGText.Contains("*^이유내용^*")) Then

                'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출후 시행문서에 데이터 삽입
                With PgHwpCtrl
                    .UtilHwp.findText("*^이유내용^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                    .UtilHwp.InsertData(_BodyreasonHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With
            End If


            'F_주요내용 필드 삽입
            If PgHwpCtrl.UtilHwp.IsExistField("F_주요내용") Then
                'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출후 시행문서에 데이터 삽입
                With PgHwpCtrl
                    ' The summary is inserted at the field if the template has one, and otherwise
                    ' at the *^주요내용^* placeholder. Both paths then set line spacing 190 over the
                    ' whole document.
                    .UtilHwp.MoveToField("F_주요내용")
                    .UtilHwp.InsertData(_BodySummaryHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With

            ElseIf (AllPGText.Contains("*^주요내용^*")) Then
                'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출후 시행문서에 데이터 삽입
                With PgHwpCtrl
                    .UtilHwp.findText("*^주요내용^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                    .UtilHwp.InsertData(_BodySummaryHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With

            End If


            Dim pagesetx As Integer
            Dim pagesety As Integer
            Dim pagesetwidth As Integer
            Dim pagesetheight As Integer
            Dim pagesetgutter As Integer
            Dim pagesetleft As Integer
            Dim pagesetright As Integer
            Dim pagesettop As Integer
            Dim pagesetbottom As Integer
            'pg문서에서 용지설정 정보 추출
            PgHwpCtrl.UtilHwp.getPageSizeInfo(pagesetx, pagesety, _
                 pagesetwidth, pagesetheight, _
                 pagesetgutter, _
                 pagesetleft, pagesetright, pagesettop, _
                 pagesetbottom)

            'pg문서에 용지설정 설정변경 실행
            PgHwpCtrl.UtilHwp.setPageSizeInfo(pagesetx, pagesety, _
                                                  pagesetwidth, pagesetheight, _
                                                  pagesetgutter, _
                                                  pagesetleft, pagesetright, pagesettop, _
                                                  pagesetbottom,
                                                  -1)

            ' The progress bar is stepped to 40 between the reason/summary work and the 부칙/개정문
            ' work. It is stepped to 50 at the end.
            LoadingHelper.ProgressBarPerformStep(40, "")
            'F_부칙 필드 삽입
            'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출후 시행문서에 데이터 삽입
            If AllPGText.Contains("*^부칙^*") Then
                PgHwpCtrl.UtilHwp.findText("*^부칙^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                ' The supplement placeholder is replaced with empty data: the 부칙 comes with the
                ' 개정문 below.
                PgHwpCtrl.UtilHwp.InsertData("")
            End If

            If AllPGText.Contains("*^개정문^*") Then
                ' The cursor is placed on the 개정문 placeholder before the page definition is read.
                ' That definition is then copied into the scratch editor so
                ' SetPagedefFromTempletDoc can apply it to attachment tables.
                PgHwpCtrl.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                PgHwpCtrl.UtilHwp.getPageDefInfo(True)
                With templetHWP
                    .UtilHwp.DefaultTempletPageDef = PgHwpCtrl.UtilHwp.DefaultTempletPageDef
                    .UtilHwp.SetData(_CommandEntHwpData.RevPlanContextHwpData, False)
                    .UtilHwp.MoveFileTop()
                    .UtilHwp.SelectAll()
                    .UtilHwp.setFontSize(11, "")
                End With
                Dim TablePosList As New List(Of HwpCtrlPos)
                Dim strText As String
                ' TablePosList is filled with the position of every table in the scratch document,
                ' in document order.
                templetHWP.UtilHwp.getTbCtrlPos(TablePosList, False)
                ' Tables are handled from last to first so that earlier positions stay valid.
                TablePosList.Reverse()
                For Each iPos As HwpCtrlPos In TablePosList
                    templetHWP.SetPos(iPos.List, iPos.Para, iPos.Pos)
                    strText = templetHWP.UtilHwp.GetFirstTextInTable()
                    System.Console.WriteLine("표의 첫번째 셀의 텍스트 문자열 [{0}]", strText)
                    '첨부의 표 설정을 위하여
                    If System.Text.RegularExpressions.Regex.IsMatch(strText, FrameWork.Com.PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then
                        With templetHWP
                            'plan문서에 새로추가된 페이지에 첨부문서 기본설정 페이지정보를 설정
                            'plan문서에 첨부문서 기본 페이지설정값 설정
                            .UtilHwp.SetFontbyTable(iPos, 11)
                            .UtilHwp.SetPagedefFromTempletDoc(iPos.List, iPos.Para, iPos.Pos)


                        End With
                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(System.Text.RegularExpressions.Regex.Replace(strText, " ", "").Trim().ToString(), ".+(의안소관부서명)") Then
                        With templetHWP
                            .SetPos(iPos.List, iPos.Para, iPos.Pos)
                            .UtilHwp.deletePara(True)
                        End With
                    End If
                Next

                '마지막 페이지의 마지막줄이 빈 문단이면 삭제한다. [최대 100번]
                Try
                    ' maxChkCnt limits the passes made while the cursor sits past lastPara.
                    ' saveOldCurPara detects a MoveNextPara that did not advance, which ends the
                    ' loop.
                    Dim maxChkCnt As Integer = 0
                    Dim nowPara As Integer
                    Dim lastPara As Integer
                    Dim saveOldCurPara As Integer = -1

                    With templetHWP
                        .UtilHwp.MoveParaBegin()
                        ' lastPara is read once, before any deletion, so after a delete the
                        ' current paragraph number can be compared against a count that is no
                        ' longer exact.
                        lastPara = .UtilHwp.getLastPara()
                        Do
                            nowPara = .UtilHwp.GetPara()

                            '문단문자열이 빈문자열이면
                            If .UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                                '해당문단 삭제
                                .UtilHwp.Delete()
                            End If

                            ' The loop ends on reaching lastPara. It also ends after 101 passes
                            ' beyond it, or when the paragraph number repeats, as at the document
                            ' end. Otherwise it steps to the next paragraph.
                            If lastPara = nowPara Then
                                Exit Do
                            ElseIf lastPara < nowPara Then
                                maxChkCnt += 1
                                If maxChkCnt > 100 Then
                                    Exit Do
                                End If
                            Else
                                If saveOldCurPara = nowPara Then
                                    Exit Do
                                Else
                                    saveOldCurPara = nowPara
                                    .UtilHwp.MoveNextPara()
                                End If
                            End If
                        Loop

                    End With

                Catch ex As Exception
                    Throw ex
                End Try


                ' The search for the placeholder restarts from the top, so moving to the paragraph
                ' end only clears the earlier position. The cleaned scratch content, with its
                ' tables and fonts adjusted, replaces the placeholder.
                PgHwpCtrl.UtilHwp.MoveParaEnd()
                PgHwpCtrl.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                PgHwpCtrl.UtilHwp.InsertData(templetHWP.UtilHwp.GetData(False))
                PgHwpCtrl.UtilHwp.SelectAll()
                PgHwpCtrl.UtilHwp.setLineSpacing(190, "")
            End If

            'F_개정안 필드 삽입
            If AllPGText.Contains("*^개정안^*") Then

                'Plan문서에서 개정문,부칙,개정안,개정이유및 주요내용 데이터를 추출후 시행문서에 데이터 삽입
                PgHwpCtrl.UtilHwp.findText("*^개정안^*", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                With templetHWP
                    ' The same command data is reloaded here, replacing the table edits made for
                    ' 개정문 in the scratch editor. The 개정안 text is therefore pasted with only its
                    ' font set to 11.
                    .UtilHwp.SetData(_CommandEntHwpData.RevPlanContextHwpData, False)
                    .UtilHwp.SelectBlock(0, .UtilHwp.getLastPara)
                    .UtilHwp.setFontSize(11, "")
                End With
                PgHwpCtrl.UtilHwp.InsertData(templetHWP.UtilHwp.GetData(False))
                ' After the paste, font size 11 and line spacing 190 are applied through the PG
                ' control to whatever it has selected at that point.
                PgHwpCtrl.UtilHwp.setFontSize(11, "")

                PgHwpCtrl.UtilHwp.setLineSpacing(190, "")
            End If

            'PG문서 기본정보 대체
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관명", String.Format("{0}", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus))

            ' *^이유구분^* is filled with RevisionTypeDescOfIssue. SetPGLawTitleInfo fills the same
            ' placeholder from getRevTypeStr(RevisionType).
            PgHwpCtrl.UtilHwp.replaceAllText("*^이유구분^*", RevisionTypeDescOfIssue, True)

            LoadingHelper.ProgressBarPerformStep(50, "")
        Catch ex As Exception
            Throw ex
        Finally
            templetHWP.Dispose()
            templetHWP = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' 소관부서 정보를 설정한다.(PG문서)
    ''' </summary>
    Public Overloads Sub UpdateMinisterDeptInfo(ByVal pg_HwpEdit As LEHwpEdit _
                                                     , ByVal in_ministerDeptDesc As String _
                                                     , ByVal in_ministerRepName As String) Implements IPGDocumentUtil.UpdateMinisterDeptInfo
        MyBase.UpdateMinisterDeptInfo(pg_HwpEdit, in_ministerDeptDesc, in_ministerRepName)
    End Sub

    ''' <summary>
    ''' 조례문서 기본 정보 대체 함수.
    ''' </summary>
    Public Overloads Sub SetPGLawTitleInfo() Implements IPGDocumentUtil.SetPGLawTitleInfo
        Try
            ' The publication year is the first four characters of LawAncSchDate(-1), so that
            ' string must be at least four characters long. Otherwise Substring throws and the
            ' exception is rethrown.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_조례번호", LawAncSchNo)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공포일자", LawAncSchDate(-1))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공포연도", LawAncSchDate(-1).Substring(0, 4))

            Dim postPosition As String = ""
            Dim postPosition2 As String = ""
            If PgHwpCtrl.UtilHwp.IsExistField("F_법령명") Then
                ' Line breaks inside LawTitle are removed for every title field. F_법령명_낫
                ' additionally wraps the title in 「」.
                PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(LawTitle, vbCrLf, ""))
            End If
            If PgHwpCtrl.UtilHwp.IsExistField("F_법령명_낫") Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명_낫", "「" & Replace(LawTitle, vbCrLf, "") & "」")
            End If

            If PgHwpCtrl.UtilHwp.IsExistField("F_조례명") Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_조례명", Replace(LawTitle, vbCrLf, ""))
            End If


            If PgHwpCtrl.UtilHwp.IsExistField("F_제개정구분") Then
                ' The revision type string fills the F_제개정구분 field when it exists. The *^이유구분^*
                ' placeholder is replaced with it either way.
                PgHwpCtrl.UtilHwp.FieldInsertText("F_제개정구분", FrameWork.Com.UtilContents.getRevTypeStr(RevisionType).ToString)
            End If
            PgHwpCtrl.UtilHwp.replaceAllText("*^이유구분^*", FrameWork.Com.UtilContents.getRevTypeStr(RevisionType).ToString, True)


            ' The head-of-office title comes from the user's EfThirdSpot value.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 조례문서 기본 정보 대체 함수.
    ''' </summary>
    Public Overloads Sub SetFWLawTitleInfo() Implements IPGDocumentUtil.SetFWLawTitleInfo
        Try

            ' The first of a run of plain placeholder replacements for the notice (FW) document,
            ' with values from LawUserInfo, LawTitle and today's date.
            PgHwpCtrl.UtilHwp.replaceAllText("*^기관명^*", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus, True)
            ' The year is taken from the notice date seven days later.
            PgHwpCtrl.UtilHwp.replaceAllText("*^공고연도^*", DateAdd("d", 7, Now).Year.ToString, True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^공고번호^*", (LawAncSchNo).ToString, True)

            ' *^F_법규안명^* goes through replaceAllLoop with LawTitle as is, line breaks included.
            ' *^법령명^* below receives the title with vbCrLf removed.
            PgHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규안명^*", LawTitle)

            PgHwpCtrl.UtilHwp.replaceAllText("*^법령명^*", Replace(LawTitle, vbCrLf, ""), True)

            '조례명를로 찾아서 변환후의 데이터로 교체한다.
            PgHwpCtrl.UtilHwp.replaceAllText("*^법령명#를^*", UtilString.getPostPosition(LawTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False), True)
            PgHwpCtrl.UtilHwp.replaceAllText("*^입법예고법령명^*", RevTitleDesc, True)

            ' Both dates use the "yyyy년 M월 d일" format, so the month and day have no leading zero.
            ' The notice date is 7 days from now.
            PgHwpCtrl.UtilHwp.replaceAllText("*^공고일자^*", Format(DateAdd("d", 7, Now), "yyyy년 M월 d일"), True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^기관장호칭^*", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.EfThirdSpot, True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^법령구분^*", LawTypeSubDesc, True)


            PgHwpCtrl.UtilHwp.replaceAllText("*^이유구분^*", RevisionTypeDescOfIssue, True)

            ' The deadline is 30 + 17 = 47 days from now, which is 40 days after the notice date
            ' written above.
            PgHwpCtrl.UtilHwp.replaceAllText("*^마감일자^*", Format(DateAdd("d", (30 + 17), Now), "yyyy년 M월 d일"), True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^기관장호칭^*", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.EfThirdSpot, True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^입안부서^*", LawEditorProgramInfo.LawUserInfo.AgendaDept, True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^부처명^*", LawEditorProgramInfo.LawUserInfo.SelfOrgName, True)
            PgHwpCtrl.UtilHwp.replaceAllText("*^주소^*", LawEditorProgramInfo.LawUserInfo.OfficeAddress, True)
            PgHwpCtrl.UtilHwp.replaceAllText("*^입안부서^*", LawEditorProgramInfo.LawUserInfo.AgendaDept, True)
            ' Phone and fax numbers are passed through getPhoneNoDiplay before insertion, while
            ' the e-mail address is inserted as stored.
            PgHwpCtrl.UtilHwp.replaceAllText("*^전화번호^*", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone), True)
            PgHwpCtrl.UtilHwp.replaceAllText("*^팩스^*", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber), True)
            PgHwpCtrl.UtilHwp.replaceAllText("*^전자우편^*", LawEditorProgramInfo.LawUserInfo.Email, True)

            ' The same particle helper, with index 4 instead of 0, builds the *^부처명#으로^* value
            ' from SelfOrgName.
            PgHwpCtrl.UtilHwp.replaceAllText("*^부처명#으로^*", UtilString.getPostPosition(LawEditorProgramInfo.LawUserInfo.SelfOrgName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False), True)

            PgHwpCtrl.UtilHwp.replaceAllText("*^기관명^*", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus, True)

            ' The office home page from LawUserInfo is the last value written. Any exception from
            ' these replacements is rethrown to the caller.
            PgHwpCtrl.UtilHwp.replaceAllText("*^홈페이지^*", LawEditorProgramInfo.LawUserInfo.OfficeHomePage, True)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
