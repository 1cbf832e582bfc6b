' Fills a bill-amendment proposal document from a plan document. InitContents works out the title,
' law type, promulgation number and responsible department from the plan text, from RevCoreData
' and from a law-info lookup. UpdateField copies the reason, summary and amendment-text sections
' out of the plan into the proposal. SetPGLawTitleInfo or SetFWLawTitleInfo then fills the title
' page. Each value is written either into a named field, when the template has one, or in place of
' a *^marker^* found in AllPGText. The members share state kept in the base class (LawTitle,
' LawTypeSub, DeptDescList, LawAncSchNo and the extracted Hwp data blocks), and the title-page
' methods read values that InitContents sets.
Imports LawEditor.Biz.Structure.View
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

''' <summary>
''' 개정안 문서
''' </summary>
''' <remarks></remarks>
Public Class PGDocumentLaw
    Inherits PGDocumentUtil
    Implements IPGDocumentUtil

    ''' <summary>
    ''' 법령 분류 및 제개정 구분을 위한 RevCoreData 전역 변수 선언
    ''' 2014.11.12
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(Optional revCoreData As RevCoreData = Nothing)
        ' Passes Nothing to the base constructor; the RevCoreData given here is only kept in the
        ' property and is consulted later by InitContents.
        MyBase.New(Nothing)
        Try
            ' Starts LawTypeTop at the LawTopType enum's default value until InitContents copies
            ' one from RevCoreData.
            Me.LawTypeTop = CType(Nothing, LawTopType)
            Me.RevCoreData = revCoreData
        Catch ex As Exception
            ' Any exception while storing the values is rethrown unchanged to the caller.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 수행후 문서에서 사용할 Contents기본값을 설정한다. 
    ''' </summary>
    ''' <param name="revCoreData">라인데이터(기존 RevTitleInfo)</param>
    ''' <remarks></remarks>
    Public Overloads Sub InitContents(Optional revCoreData As RevCoreData = Nothing) Implements IPGDocumentUtil.InitContents

        '상단에 선언된 RevCoreData를 확인하여 정보를 SET.
        If (revCoreData IsNot Nothing) Then MyBase.InitContents(revCoreData)

        '2014.11.12
        If (Me.RevCoreData IsNot Nothing) Then
            Try
                '문서에 있는것 보다 라인정보에 있는 것 우선시 한다.
                If PlanHwpCtrl.UtilHwp.IsExistField("F_법규안명") = False Then
                    ' Scans the plan lines in order and stops at the first whole line ending in 안,
                    ' optionally wrapped in parentheses; e.g. "(○○법 일부개정법률안)" yields "○○법
                    ' 일부개정법률안".
                    For Each s As String In Me.AllPlanTextList
                        Dim m As Match = Regex.Match(s, "^\(?(.+안)\)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        If m.Success = True Then
                            '제목에 미공포된 법률이 포함되서 정보를 Update한다.
                            Me.RevTitleDesc = m.Groups(1).ToString
                            Exit For
                        End If
                    Next
                End If
                ' If neither the field nor the scan produced a title, the user is shown a failure
                ' message and the title stays Nothing, which skips the cleanup below.
                If Me.RevTitleDesc Is Nothing Then
                    MessageHelper.openMessageBox("제개정안 타이틀 정보 검색에 실패하였습니다." & vbNewLine & "정부입법지원센타(1577-9178)로 문의 부탁드립니다.")
                Else
                    ' Line breaks become spaces and TrimDblSpace is applied, so a title split
                    ' across lines is rejoined as a single line.
                    Me.RevTitleDesc = UtilString.TrimDblSpace(Me.RevTitleDesc.ToString.Replace(vbNewLine, " "))
                End If

                If Me.RevTitleDesc IsNot Nothing Then
                    ' Runs the same pattern again so parentheses around a title that came from the
                    ' field or the line data are stripped too.
                    Dim m2 As Match = Regex.Match(Me.RevTitleDesc, "^\(?(.+안)\)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If (m2.Success = True) Then Me.RevTitleDesc = m2.Groups(1).ToString
                End If
            Catch ex As Exception
                Throw ex
            End Try

        End If

        '2014.08.04 추가
        For Each s As String In Me.AllPlanTextList
            ' Looks for a line of the form "<type> 제<number>호"; because (.+) is greedy the last 제
            ' splits the line, e.g. "대통령령 제12345호" gives type "대통령령" and number "12345".
            Dim m As Match = Regex.Match(s, "^(.+)제(.*)호$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If (m.Success) Then
                ' Each value is filled only while still empty, so values set earlier are never
                ' overwritten by this scan.
                If (Me.LawTypeSubDesc Is Nothing OrElse Me.LawTypeSubDesc.ToString.Trim.Length() = 0) Then
                    Me.LawTypeSubDesc = m.Groups(1).ToString.Trim
                End If
                If (Me.LawAncSchNo Is Nothing OrElse Me.LawAncSchNo.Trim.Length() = 0) Then
                    Me.LawAncSchNo = m.Groups(2).ToString().Trim
                End If

                ' The scan stops once a type description is known; a number that appears only on a
                ' later line is then never read.
                If (Me.LawTypeSubDesc IsNot Nothing AndAlso Me.LawTypeSubDesc.Trim.Length() <> 0) Then
                    Exit For
                End If
            End If
        Next

        '법령 분류 및 제개정 구분 값, 법률명 값
        With Me.RevCoreData
            If (Me.RevCoreData IsNot Nothing) Then
                ' RevCoreData overrides the classification only when the title is blank or already
                ' equals its m_doc_name, so a title from the document under a different name keeps
                ' the classification it had.
                If (Me.LawTitle Is Nothing OrElse Me.LawTitle.Trim.Length() = 0 OrElse Me.LawTitle.Trim.Equals(Me.RevCoreData.m_doc_name.Trim()) = True) Then
                    Me.LawTypeTop = .m_docm_grp                 '법령 분류 TOP
                    Me.LawTypeSub = .m_docm_type                '법령 분류 SUB
                    Me.RevisionType = .m_rev_type               '제개정 구분(c, r, b, a)
                    Me.LawTitle = .m_doc_name                   '법률명
                End If
            End If
        End With

        '법규구분에 따른 소관 기관 정보 Set
        '- 소관부서 정보를 문서에서 읽어온다.
        '사용자 정보 보다 변경가능성이 높은 것으로 판단.
        If Me.LawTypeSub = LawType.PE Then
            If (Me.DeptDescList Is Nothing OrElse Me.DeptDescList.Trim().Length() = 0) Then
                '사용중단[18대 국회법은 소관부서 정보가 고정]
                '[19대 팀장님 요청 사항 07.19] > 법령마스터에 소관부처가 있다면 무조건 이걸로 함.
                Me.DeptDescList = getPlanDeptDesc(Me.AllPlanTextList) 'AllPlanTextList 에서 추출
            End If
        End If

        'DB에서 관리하는 정보(05.09 추가)
        If Me.GetLawInfoByLawName(Nothing) = True Then
            If (Me.DeptDescList Is Nothing OrElse Me.DeptDescList.Trim().Length() = 0) Then
                '소관 부서 정보가 존재하지 않는 경우에 한하여 설정 20150814 추가
                Me.LawTypeSub = UtilContents.ConvertStrToLawType(Me.LstLawInfo.LS_CLS_NM.Trim().ToString(), "")
                Me.DeptDescList = Me.LstLawInfo.CPT_OFI_NM.Trim
            End If
        End If

        '2014.10.30 추가
        If Me.LawTypeTop = LawTopType.NONE AndAlso Me.LawTypeSub = LawType.HR Then
            Me.DeptDescList = "국무총리"
        End If

        ' DeptDesc is updated only from a non-empty list, so an empty result leaves the previous
        ' DeptDesc in place.
        If Me.DeptDescList IsNot Nothing AndAlso Me.DeptDescList.Length > 0 Then
            Me.DeptDesc = Me.DeptDescList
        End If
    End Sub

    ''' <summary>
    ''' 메타 데이터 처리
    ''' (접근 수정자 변경)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetMetaData(ByVal GZT_SEQ As String, ByVal revDescTitle As String, ByVal REV_TYPE As String, ByVal LS_CLS_NM As String, ByVal ANC_NO As String, ByVal ANC_YD As String, ByVal CPT_OFI_ORG_NM As String)
        ' Passes all seven values unchanged to the base implementation.
        MyBase.SetMetaData(GZT_SEQ, revDescTitle, REV_TYPE, LS_CLS_NM, ANC_NO, ANC_YD, CPT_OFI_ORG_NM)
    End Sub
    ''' <summary>
    ''' Interface entry point that forwards to the base overload.
    ''' </summary>
    Public Overloads Sub SetMetaData(ByVal revCoreData As RevCoreData, Optional ByVal strSavePath As String = "", Optional ByVal dtANC As String = "") Implements IPGDocumentUtil.SetMetaData
        MyBase.SetMetaData(revCoreData, strSavePath, dtANC)
    End Sub

    ''' <summary>
    ''' 계획서의 정보를 본문에 입력한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub UpdateField(Optional ByVal DevideDocPlan As Boolean = True, Optional isFW As Boolean = False) Implements IPGDocumentUtil.UpdateField
        ' The base update runs first; the code below works on PgHwpCtrl (the proposal) and uses
        ' PGDataCtrl as a scratch editor, which is disposed at the end of the Using block.
        MyBase.UpdateField(DevideDocPlan, isFW)

        Using PGDataCtrl As New LEHwpEdit
            ' With DevideDocPlan False the extraction is skipped, and the four data blocks keep
            ' whatever they already held.
            If (DevideDocPlan) Then
                ' Walks every value of RevionPlanContextType; only PrefixOnly_Reason,
                ' PrefixOnly_PGReason, PrefixOnly_Summary and HwpText_CommandEnt copy a section
                ' out of the plan, and the other values do nothing.
                For Each OnePlanContextType In [Enum].GetValues(GetType(RevionPlanContextType)).Cast(Of RevionPlanContextType)().Distinct()
                    Select Case OnePlanContextType
                        Case RevionPlanContextType.NONE
                        Case RevionPlanContextType.Subtitled_ReasonAndSummary
                            Exit Select
                        Case RevionPlanContextType.PrefixOnly_ReasonAndSummary
                            Exit Select
                        Case RevionPlanContextType.Subtitled_Reason
                            Exit Select
                        Case RevionPlanContextType.Overtitled_Reason
                            Exit Select
                        Case RevionPlanContextType.Subtitled_Summary
                            Exit Select
                        Case RevionPlanContextType.PrefixOnly_Reason
                            With Me._BodyreasonHwpData
                                ' getContentsData extracts this section from the plan; the
                                ' m_cont_para_beg and m_cont_para_end read on the next lines are
                                ' the ones this call leaves, so they must be read right after it.
                                .RevPlanContextHwpData = Me._HwpLawReviedPlan.getContentsData(Me.GetPlanHwpData(), OnePlanContextType, 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = OnePlanContextType
                                .RevPlanContextBeginPara = Me._HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = Me._HwpLawReviedPlan.m_cont_para_end
                                ' Loading the extracted data into the scratch editor and selecting
                                ' everything yields its plain text, which later decides whether
                                ' the section counts as empty.
                                PGDataCtrl.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                PGDataCtrl.UtilHwp.SelectAll()
                                .RevPlanContextText = PGDataCtrl.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.PrefixOnly_PGReason
                            With Me._BodyreasonPGHwpData
                                ' The same extraction for the PG-specific reason, stored
                                ' separately so it can take precedence over the ordinary reason
                                ' below.
                                .RevPlanContextHwpData = Me._HwpLawReviedPlan.getContentsData(Me.GetPlanHwpData(), OnePlanContextType, 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = OnePlanContextType
                                .RevPlanContextBeginPara = Me._HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = Me._HwpLawReviedPlan.m_cont_para_end
                                PGDataCtrl.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                PGDataCtrl.UtilHwp.SelectAll()
                                .RevPlanContextText = PGDataCtrl.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.PrefixOnly_PGSummary
                            Exit Select
                        Case RevionPlanContextType.Overtitled_Summary
                            Exit Select
                        Case RevionPlanContextType.Requested_Reason
                            Exit Select
                        Case RevionPlanContextType.PrefixOnly_Summary
                            With Me._BodySummaryHwpData
                                ' The summary block extracted here is later inserted into F_주요내용
                                ' or in place of the *^주요내용^* marker.
                                .RevPlanContextHwpData = Me._HwpLawReviedPlan.getContentsData(Me.GetPlanHwpData(), OnePlanContextType, 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = OnePlanContextType
                                .RevPlanContextBeginPara = Me._HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = Me._HwpLawReviedPlan.m_cont_para_end
                                PGDataCtrl.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                PGDataCtrl.UtilHwp.SelectAll()
                                .RevPlanContextText = PGDataCtrl.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.HwpText_CommandEnt
                            With Me._CommandEntHwpData
                                .RevPlanContextHwpData = Me._HwpLawReviedPlan.getContentsData(Me.GetPlanHwpData(), OnePlanContextType, 11, True, .HasATFMAttachedText)
                                .RevPlanContextType = OnePlanContextType
                                .RevPlanContextBeginPara = Me._HwpLawReviedPlan.m_cont_para_beg
                                .RevPlanContextEndPara = Me._HwpLawReviedPlan.m_cont_para_end
                                PGDataCtrl.UtilHwp.SetData(.RevPlanContextHwpData, False)
                                ' Unlike the other sections, the amendment text is selected by
                                ' paragraph range, from 0 to the last paragraph, and forced to
                                ' font size 11 before its text is read.
                                PGDataCtrl.UtilHwp.SelectBlockEtoE(0, PGDataCtrl.UtilHwp.getLastPara())
                                PGDataCtrl.UtilHwp.setFontSize(11, "")
                                .RevPlanContextText = PGDataCtrl.UtilHwp.GetText(False)
                            End With
                        Case RevionPlanContextType.PrefixOnly_PGReferencedLaw
                            Exit Select
                        Case RevionPlanContextType.PrefixOnly_PGCommandEnt
                            Exit Select
                        Case RevionPlanContextType.ContinueDep
                            Exit Select
                    End Select

                Next
            End If

            ' The reason heading is filled through the F_개정이유 및 주요내용 field when the template has
            ' it, and otherwise through the *^이유내용^* marker.
            If PgHwpCtrl.UtilHwp.IsExistField("F_개정이유 및 주요내용") Then
                If (Me._BodyreasonPGHwpData.RevPlanContextText.Length > 0 Or Me._BodyreasonHwpData.RevPlanContextText.Length > 0) Then

                    ' The PG reason wins whenever its text is non-empty; only otherwise is the
                    ' ordinary reason inserted.
                    Dim sHwpReasonData As Object = IIf(Me._BodyreasonPGHwpData.RevPlanContextText.Length > 0, Me._BodyreasonPGHwpData.RevPlanContextHwpData, Me._BodyreasonHwpData.RevPlanContextHwpData)


                    With PgHwpCtrl

                        '문서에 1.개정 이유, 2. 주요 개정 요지 (개정이유 따로 주요내용 따로 머리말이 붙음)
                        .UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        ' Builds the layout inside the field: the reason heading, two appended
                        ' rows, the reason content in the next cell, then a 주요내용 heading in the
                        ' cell after that; Cancel drops the selection made for line spacing before
                        ' moving on.
                        .UtilHwp.InsertText($"◇{RevisionTypeDescOfIssue.ToString()}이유")
                        .UtilHwp.AppendRow()
                        .UtilHwp.AppendRow()
                        .UtilHwp.NextRowCell()
                        .UtilHwp.InsertData(sHwpReasonData)
                        .UtilHwp.SelectAll()
                        .UtilHwp.setLineSpacing(190, "")
                        .UtilHwp.Cancel()
                        .UtilHwp.NextRowCell()
                        .UtilHwp.InsertText("◇주요내용")
                    End With
                Else

                    ' With no reason text, the heading depends on the paragraph start left by the
                    ' last getContentsData call: a non-negative start lets the existing field text
                    ' choose between a combined reason-and-summary heading and a summary-only one.
                    If Me._HwpLawReviedPlan.m_cont_para_beg >= 0 Then
                        PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        Dim sText As String = PgHwpCtrl.UtilHwp.GetText(False)
                        If sText.IndexOf("이유 및 주요") >= 0 Then
                            PgHwpCtrl.UtilHwp.InsertText($"◇{RevisionTypeDescOfIssue.ToString()}이유 및 주요내용")
                        Else
                            PgHwpCtrl.UtilHwp.InsertText("◇주요내용")
                        End If
                    Else
                        ' A negative paragraph start gets only the reason heading.
                        PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        PgHwpCtrl.UtilHwp.InsertText($"◇{RevisionTypeDescOfIssue.ToString()}이유")

                    End If
                End If
            Else
                ' On the marker path, findText selects the marker and InsertData replaces it; only
                ' the ordinary reason block is used here, never the PG one.
                If Me.AllPGText.Contains("*^이유내용^*") Then
                    With PgHwpCtrl
                        .UtilHwp.findText("*^이유내용^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                        .UtilHwp.InsertData(Me._BodyreasonHwpData.RevPlanContextHwpData)
                        .UtilHwp.SelectAll()
                        .UtilHwp.setLineSpacing(190, "")
                    End With
                End If
            End If

            ' The summary goes into F_주요내용 or replaces *^주요내용^*; when the template has neither,
            ' nothing is inserted.
            If PgHwpCtrl.UtilHwp.IsExistField("F_주요내용") Then
                With PgHwpCtrl
                    .UtilHwp.MoveToField("F_주요내용")
                    .UtilHwp.InsertData(Me._BodySummaryHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With
            Else
                If Me.AllPGText.Contains("*^주요내용^*") Then
                    With PgHwpCtrl
                        .UtilHwp.findText("*^주요내용^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                        .UtilHwp.InsertData(Me._BodySummaryHwpData.RevPlanContextHwpData)
                        .UtilHwp.SelectAll()
                        .UtilHwp.setLineSpacing(190, "")
                    End With
                End If
            End If
            '글자 오류 수정 -  20140911
            Dim _top As Integer, _left As Integer, _bottom As Integer, _right As Integer, _width As Integer, _height As Integer, _pageDir As Integer, _pageNo As Integer
            ' Reads the current page settings and writes them straight back, passing an extra
            ' argument of 4 to setPageSizeInfo.
            PgHwpCtrl.UtilHwp.getPageSizeInfo(_left, _right, _width, _height, _top, _bottom, _pageDir, _pageNo, 0)
            PgHwpCtrl.UtilHwp.setPageSizeInfo(_left, _right, _width, _height, _top, _bottom, _pageDir, _pageNo, 0, 4)


            LoadingHelper.ProgressBarPerformStep(40, "")
            ' The 부칙 marker is replaced with empty data, so it disappears from the proposal.
            If Me.AllPGText.Contains("*^부칙^*") Then
                PgHwpCtrl.UtilHwp.findText("*^부칙^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                PgHwpCtrl.UtilHwp.InsertData("")
            End If
            '개정문이 있으면
            If Me.AllPGText.Contains("*^개정문^*") Then
                ' Finding the marker first puts the cursor where getPageDefInfo(True) captures the
                ' page definition; it is copied to the scratch editor so that
                ' SetPagedefFromTempletDoc can apply it to kept tables.
                PgHwpCtrl.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                PgHwpCtrl.UtilHwp.getPageDefInfo(True)
                With PGDataCtrl
                    .UtilHwp.DefaultTempletPageDef = PgHwpCtrl.UtilHwp.DefaultTempletPageDef
                    ' The amendment text is loaded into the scratch editor, and tables and blank
                    ' paragraphs are cleaned there before it is copied back.
                    .UtilHwp.SetData(Me._CommandEntHwpData.RevPlanContextHwpData, False)
                    .UtilHwp.MoveFileTop()
                    .UtilHwp.SelectAll()
                    .UtilHwp.setFontSize(11, "")
                End With
                '개정안내용으로 표 앞에 *개정안*이 있으면 이를 삭제하고 단으로 변경한다.
                Dim lsTblPos As New List(Of HwpCtrlPos)
                ' Collects the position of every table in the scratch document.
                PGDataCtrl.UtilHwp.getTbCtrlPos(lsTblPos, False)
                ' Tables are handled from last to first so that earlier positions stay valid.
                lsTblPos.Reverse()
                For Each hwpTbPos As HwpCtrlPos In lsTblPos
                    PGDataCtrl.SetPos(hwpTbPos.List, hwpTbPos.Para, hwpTbPos.Pos)

                    ' The table's first text decides its fate: a match of
                    ' DOC_AT_INDEX_SYMBOL_INTEXT keeps and restyles the table; text containing
                    ' 의안소관부서명 after at least one other character (spaces removed) deletes it; any
                    ' other table is left untouched.
                    Dim sFirstText As String = PGDataCtrl.UtilHwp.GetFirstTextInTable()
                    '2016.02.15 Table첫번째 셀이 *개정문 표*이거나 부가사항과 같은 글자가 있으면 표를 파괴하지 않는다.
                    If Regex.IsMatch(sFirstText, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then
                        With PGDataCtrl
                            .UtilHwp.SetFontbyTable(hwpTbPos, 11)
                            .UtilHwp.SetPagedefFromTempletDoc(hwpTbPos.List, hwpTbPos.Para, hwpTbPos.Pos)
                        End With

                    ElseIf (Regex.IsMatch(Regex.Replace(sFirstText, " ", "").Trim().ToString(), ".+(의안소관부서명)")) Then
                        With PGDataCtrl
                            '"*개정문 표*" 앞에 *개정안*이 있는 경우 발생
                            .SetPos(hwpTbPos.List, hwpTbPos.Para, hwpTbPos.Pos)
                            ' deletePara(True) removes the paragraph at the table's position.
                            .UtilHwp.deletePara(True)
                        End With

                    End If

                Next

                Try
                    ' Removes blank paragraphs. lastIdx is read once before any deletion, so the
                    ' loop stops on reaching lastIdx, after more than 100 steps past it, or when
                    ' the paragraph index does not change between two steps.
                    Dim paraidx As Integer, lastIdx As Integer, statusCnt As Integer = 0, beforeparaidx As Integer = -1
                    PGDataCtrl.UtilHwp.MoveParaBegin()
                    lastIdx = PGDataCtrl.UtilHwp.getLastPara()
                    Do
                        paraidx = PGDataCtrl.UtilHwp.GetPara()
                        ' GetParaText(-1) reads the current paragraph; text that is only
                        ' whitespace counts as empty.
                        If (PGDataCtrl.UtilHwp.GetParaText(-1).Trim.Length() = 0) Then
                            PGDataCtrl.UtilHwp.Delete()
                        End If

                        If lastIdx = paraidx Then
                            Exit Do
                        ElseIf lastIdx < paraidx Then
                            statusCnt += 1
                            If statusCnt > 100 Then Exit Do
                        ElseIf beforeparaidx = paraidx Then
                            Exit Do
                        End If
                        beforeparaidx = paraidx
                        PGDataCtrl.UtilHwp.MoveNextPara()
                    Loop
                Catch ex As Exception
                    Throw ex
                End Try


                '부칙제거 명령 추가(개정문만 저장용)
                PgHwpCtrl.UtilHwp.MoveParaEnd()
                ' After moving to the paragraph end, the marker is searched for again from the
                ' top, and the cleaned scratch content replaces it.
                PgHwpCtrl.UtilHwp.findText("*^개정문^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                PgHwpCtrl.UtilHwp.InsertData(PGDataCtrl.UtilHwp.GetData(False))

                ' Line spacing 190 is applied to the whole proposal, as with the section inserts
                ' above.
                PgHwpCtrl.UtilHwp.SelectAll()
                PgHwpCtrl.UtilHwp.setLineSpacing(190, "")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Forwards to the base implementation without change.
    ''' </summary>
    Public Overrides Sub UpdateMinisterDeptInfo(ByVal pg_HwpEdit As FrameWork.HwpControl.LEHwpEdit, ByVal in_ministerDeptDesc As String, ByVal in_ministerRepName As String)
        Call MyBase.UpdateMinisterDeptInfo(pg_HwpEdit, in_ministerDeptDesc, in_ministerRepName)
    End Sub

    ''' <summary>
    ''' PG 문서에 타이틀 페이지 정보를 설정한다. 
    ''' </summary>
    ''' <remarks>앞뒤로 빈줄이 추가된다.</remarks>
    Public Sub SetPGLawTitleInfo() Implements IPGDocumentUtil.SetPGLawTitleInfo
        ' sCurDepart and sMinister receive the GetRepDeptName results below and are shared by both
        ' the 대통령 and 국무총리 blocks.
        Dim sCurDepart As String = ""
        Dim sMinister As String = ""
        Dim sRevisionDocSubDiv As String = ""

        Dim sResultStatRepDeptName As String = ""
        Dim sResultIsMinister As Boolean = False

        Dim sSetCommitteeName As String = ""
        Dim sMinisterDeptName As String = ""

        Dim restSplit As String = ""

        Try
            ' sMinister is preset from the user's committee only for 국무총리 or 국무의원; any other
            ' committee leaves it empty before the lookups.
            sSetCommitteeName = LawEditorProgramInfo.LawUserInfo.SetCommittee
            If sSetCommitteeName = "국무총리" Then
                sMinister = $"{LawEditorProgramInfo.LawUserInfo.SetCommittee} {LawEditorProgramInfo.LawUserInfo.EfSecondName}"
            ElseIf sSetCommitteeName = "국무의원" Then
                sMinister = $"{LawEditorProgramInfo.LawUserInfo.SetCommittee} {LawEditorProgramInfo.LawUserInfo.AgendaFirstName}"
            End If

            LoadingHelper.ProgressBarPerformStep(70, "")

            LoadingHelper.ProgressBarPerformStep(90, "")

            ' The resolution wording defaults to the National Assembly form and switches to the
            ' cabinet-deliberation form for type PE.
            sRevisionDocSubDiv = "국회에서 의결된"

            If (Me.LawTypeSub = LawType.PE) Then sRevisionDocSubDiv = "국무회의의 심의를 거친"

            '"의결된"
            If PgHwpCtrl.UtilHwp.IsExistField("F_의결내용") Then
            Else
                ' When an F_의결내용 field exists nothing is written; only the marker form is replaced
                ' here.
                If Me.AllPGText.Contains("*^의결내용^*") Then
                    ' findText moves to the first marker from the top, and replaceAllText then
                    ' swaps every occurrence.
                    PgHwpCtrl.UtilHwp.findText("*^의결내용^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                    If (sRevisionDocSubDiv IsNot Nothing AndAlso sRevisionDocSubDiv.ToString.Trim.Length > 0) Then
                        PgHwpCtrl.UtilHwp.replaceAllText("*^의결내용^*", sRevisionDocSubDiv.Trim.ToString, True)
                    Else
                        PgHwpCtrl.UtilHwp.replaceAllText("*^의결내용^*", "", True)
                    End If
                End If
            End If


            '공포번호
            If PgHwpCtrl.UtilHwp.IsExistField("F_공포번호") Then

            Else
                ' A missing promulgation number leaves seven spaces in place of the marker, where
                ' most other markers below are replaced with an empty string.
                If Me.AllPGText.Contains("*^공포번호^*") Then
                    PgHwpCtrl.UtilHwp.findText("*^공포번호^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                    If (Me.LawAncSchNo IsNot Nothing AndAlso Me.LawAncSchNo.ToString.Trim().Length > 0) Then
                        PgHwpCtrl.UtilHwp.replaceAllText("*^공포번호^*", Me.LawAncSchNo.ToString().Trim(), True)
                    Else
                        PgHwpCtrl.UtilHwp.replaceAllText("*^공포번호^*", "       ", True)
                    End If
                End If
            End If


            '대통령 & 국무총리
            If Me.GetRepDeptName("대통령", sCurDepart, sMinister) Then
                ' Runs only when GetRepDeptName returns True for 대통령; the field form gets the name
                ' as it is, and the marker form gets it through SetPersonNameBlank with 2.
                If PgHwpCtrl.UtilHwp.IsExistField("F_대통령명칭") Then
                    PgHwpCtrl.UtilHwp.MoveToField("F_대통령명칭")
                    PgHwpCtrl.UtilHwp.InsertText(sCurDepart)
                Else
                    If Me.AllPGText.Contains("*^대통령명칭^*") Then
                        PgHwpCtrl.UtilHwp.findText("*^대통령명칭^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                        If (sCurDepart IsNot Nothing AndAlso sCurDepart.ToString.Trim.Length > 0) Then
                            PgHwpCtrl.UtilHwp.replaceAllText("*^대통령명칭^*", Me.SetPersonNameBlank(sCurDepart.Trim.ToString, 2, True), True)
                        Else
                            PgHwpCtrl.UtilHwp.replaceAllText("*^대통령명칭^*", "", True)
                        End If

                    End If

                End If


                '위임시 대통령
                '대통령명 with Blank
                If PgHwpCtrl.UtilHwp.IsExistField("F_대통령명") Then
                    ' The 대통령명 slot receives sMinister; in the marker form, line breaks are first
                    ' removed with ReplaceCarrigeReturn.
                    PgHwpCtrl.UtilHwp.MoveToField("F_대통령명")
                    PgHwpCtrl.UtilHwp.InsertText(sMinister)
                Else
                    If Me.AllPGText.Contains("*^대통령명^*") Then
                        PgHwpCtrl.UtilHwp.findText("*^대통령명^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                        If (sMinister IsNot Nothing AndAlso sMinister.ToString.Trim.Length > 0) Then
                            PgHwpCtrl.UtilHwp.replaceAllText("*^대통령명^*", Me.SetPersonNameBlank(UtilString.ReplaceCarrigeReturn(sMinister.Trim.ToString), 2, True), True)
                        Else
                            PgHwpCtrl.UtilHwp.replaceAllText("*^대통령명^*", "", True)
                        End If

                    End If
                End If
            End If

            ' The 국무총리 block repeats the same pattern; here the name goes through
            ' SetPersonNameBlank with 1, and the title only through ReplaceCarrigeReturn.
            If Me.GetRepDeptName("국무총리", sCurDepart, sMinister) Then
                '국무총리명칭
                If PgHwpCtrl.UtilHwp.IsExistField("F_국무총리명칭") Then
                    PgHwpCtrl.UtilHwp.MoveToField("F_국무총리명칭")
                    PgHwpCtrl.UtilHwp.InsertText(sCurDepart)
                Else
                    If Me.AllPGText.Contains("*^국무총리명칭^*") Then

                        PgHwpCtrl.UtilHwp.findText("*^국무총리명칭^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                        If (sCurDepart IsNot Nothing AndAlso sCurDepart.ToString.Trim.Length > 0) Then
                            PgHwpCtrl.UtilHwp.replaceAllText("*^국무총리명칭^*", UtilString.ReplaceCarrigeReturn(sCurDepart.Trim.ToString), True)
                        Else
                            PgHwpCtrl.UtilHwp.replaceAllText("*^국무총리명칭^*", "", True)
                        End If
                    End If
                End If

                '국무총리 명 with Blank
                If PgHwpCtrl.UtilHwp.IsExistField("F_국무총리명") Then
                    PgHwpCtrl.UtilHwp.MoveToField("F_국무총리명")
                    PgHwpCtrl.UtilHwp.InsertText(sMinister)
                Else
                    If Me.AllPGText.Contains("*^국무총리명^*") Then

                        PgHwpCtrl.UtilHwp.findText("*^국무총리명^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                        If (sMinister IsNot Nothing AndAlso sMinister.ToString.Trim.Length > 0) Then
                            PgHwpCtrl.UtilHwp.replaceAllText("*^국무총리명^*", Me.SetPersonNameBlank(sMinister.Trim.ToString, 1, True), True)
                        Else
                            PgHwpCtrl.UtilHwp.replaceAllText("*^국무총리명^*", "", True)
                        End If
                    End If

                End If

            End If

            ' LawAncSchDate is written into the field as it is; the marker form trims it and falls
            ' back to an empty string.
            If PgHwpCtrl.UtilHwp.IsExistField("F_공포일자") Then
                PgHwpCtrl.UtilHwp.MoveToField("F_공포일자")
                PgHwpCtrl.UtilHwp.InsertText(Me.LawAncSchDate())
            Else
                If Me.AllPGText.Contains("*^공포일자^*") Then
                    PgHwpCtrl.UtilHwp.findText("*^공포일자^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                    If (Me.LawAncSchDate IsNot Nothing AndAlso Me.LawAncSchDate().ToString.Trim.Length > 0) Then
                        PgHwpCtrl.UtilHwp.replaceAllText("*^공포일자^*", Me.LawAncSchDate().Trim.ToString, True)
                    Else
                        PgHwpCtrl.UtilHwp.replaceAllText("*^공포일자^*", "", True)
                    End If

                End If
            End If


            '법령_제개정구분(ex. 교정)
            If Me.AllPGText.Contains("*^법령_제개정구분^*") = True Then
                ' getRevDocTitle builds the enactment or amendment title from LawTitle, both law
                ' types and RevisionType; sMinisterDeptName holds this title here, not a
                ' department.
                sMinisterDeptName = LawEditor.FrameWork.Com.UtilContents.getRevDocTitle(Me.LawTitle, Me.LawTypeTop, Me.LawTypeSub, "", Me.RevisionType, False)

                PgHwpCtrl.UtilHwp.findText("*^법령_제개정구분^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                If (sMinisterDeptName IsNot Nothing AndAlso sMinisterDeptName.ToString.Trim.Length > 0) Then
                    PgHwpCtrl.UtilHwp.replaceAllText("*^법령_제개정구분^*", sMinisterDeptName.Trim.ToString, True)
                Else
                    PgHwpCtrl.UtilHwp.replaceAllText("*^법령_제개정구분^*", "", True)
                End If
            End If

            '2014.12.03
            '*^법규구분상세^*(ex. 대통령령안, 총리령안)
            If Me.AllPGText.Contains("*^법규구분상세^*") = True Then
                ' LawTypeSubDesc is the type text found by the 제…호 scan in InitContents; when it
                ' is empty, seven spaces take its place.
                PgHwpCtrl.UtilHwp.findText("*^법규구분상세^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                If Me.LawTypeSubDesc IsNot Nothing AndAlso Me.LawTypeSubDesc.ToString.Trim.Length > 0 Then
                    PgHwpCtrl.UtilHwp.replaceAllText("*^법규구분상세^*", Me.LawTypeSubDesc, True)
                Else
                    PgHwpCtrl.UtilHwp.replaceAllText("*^법규구분상세^*", "       ", True)
                End If
            End If


            '기관명 제공
            If (PgHwpCtrl.UtilHwp.IsExistField("F_기관명제공")) Then
                ' The field gets the user's EfThirdApparatus, wrapped as "<name 제공>".
                sMinisterDeptName = $"<{FrameWork.Com.LawEditorProgramInfo.LawUserInfo.EfThirdApparatus} 제공>"
                PgHwpCtrl.UtilHwp.FieldInsertText("F_기관명제공", sMinisterDeptName)
            End If

            ' *^국무위원호칭^*
            restSplit = Me.DeptDescList
            If Me.AllPGText.Contains("*^국무위원호칭^*") = True Then
                sCurDepart = ""
                ' HR always uses 국무총리; otherwise a department ending in 부 gets 장관 appended, e.g.
                ' "법무부" becomes "법무부장관", and any other name is used as it stands.
                If LawTypeSub = LawType.HR Then
                    sCurDepart = "국무총리"
                Else
                    '법률인 경우 호칭 제거 요청에 따라 '국무총리'를 '국무위원'로 변경.
                    '국무총리인 경우 제외.
                    If Not Me.DeptDesc.Trim().EndsWith("부") Then
                        ' For a DeptDesc not ending in 부, the four-argument GetRepDeptName
                        ' supplies the department, and an empty answer falls back to DeptDesc
                        ' itself.
                        Me.GetRepDeptName(Me.DeptDesc.Trim(), restSplit, sCurDepart, "")
                        If (restSplit.Trim.Length() = 0) Then
                            restSplit = Me.DeptDesc                             '부처명
                        End If
                    End If

                    If restSplit.Trim().EndsWith("부") Then
                        sCurDepart = restSplit.Trim & "장관"
                    Else
                        sCurDepart = restSplit.Trim
                    End If
                End If

                If PgHwpCtrl.UtilHwp.findText("*^국무위원호칭^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = True Then
                    ' A title of seven or more characters, when GetList() reports a value above 1
                    ' at the marker, triggers MergeCols(1) before the marker is replaced.
                    If (sCurDepart.Trim.Length() >= 7 AndAlso PgHwpCtrl.UtilHwp.GetList() > 1) Then
                        PgHwpCtrl.UtilHwp.MergeCols(1)
                    End If
                End If
                PgHwpCtrl.UtilHwp.replaceAllText("*^국무위원호칭^*", sCurDepart.Trim, True)
            Else
                ' Without the marker, the department is written through UpdateMinisterDeptInfo
                ' instead.
                Me.UpdateMinisterDeptInfo(PgHwpCtrl, Me.DeptDescList, "")
            End If

            ' Clears any selection, returns to the top and calls ShowPaperLayout(0), so the
            ' document is left at its start.
            PgHwpCtrl.UtilHwp.Cancel()
            PgHwpCtrl.UtilHwp.MoveFileTop()
            PgHwpCtrl.UtilHwp.ShowPaperLayout(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' FW 문서에 타이틀 페이지 정보를 설정한다. 
    ''' </summary>
    ''' <remarks>FW문서 Field와 매핑해서 문서정보를 생성한다. </remarks>
    Public Sub SetFWLawTitleInfo() Implements IPGDocumentUtil.SetFWLawTitleInfo
        Try
            ' Fills the FW notice fields from the user profile and the law data: FieldInsertText
            ' for named fields, replaceAllText for the #-suffixed markers that need a particle.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관명", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)
            ' The notice year is taken from the notice date below.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고연도", DateAdd("d", 7, Now).Year.ToString)
            ' LawAncSchNo must be set before this call, because ToString on Nothing throws and the
            ' Catch rethrows it.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고번호", Me.LawAncSchNo.ToString())
            '2015/08/24
            '특정 단어를 제외한 나머지 단어만
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(Me.LawTitle, vbNewLine, ""))
            ' The *^법령명#를^* marker is replaced with the title plus the particle that
            ' getPostPosition chooses for krEUL.
            PgHwpCtrl.UtilHwp.replaceAllText("*^법령명#를^*", UtilString.getPostPosition(Me.LawTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL, False), True)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_이유구분", Me.RevisionTypeDescOfIssue)
            ' The notice date is seven days from now, and F_공고연도 takes its year from the same
            ' date, so a run in the last week of December writes the following year.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고일자", Format(DateAdd("d", 7, Now), "yyyy년 M월 d일"))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(Me.LawTitle, vbNewLine, ""))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_제개정구분", Me.RevisionTypeDesc)
            '2020.12.01 수정
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령구분", getTypeStr(LawTypeTop, LawTypeSub))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_이유구분", Me.RevisionTypeDescOfIssue)
            ' The deadline is 47 days from now, i.e. 40 days after the notice date: for a run on
            ' day D the notice shows D+7 and the deadline D+47.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_마감일자", Format(DateAdd("d", 47, Now), "yyyy년 M월 d일").ToString)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_주소", LawEditorProgramInfo.LawUserInfo.OfficeAddress)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_전자우편", LawEditorProgramInfo.LawUserInfo.Email)
            ' Fax and phone numbers are formatted by getPhoneNoDiplay before they are inserted.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_팩스", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_입안부서", LawEditorProgramInfo.LawUserInfo.AgendaDept)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_전화번호", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_팩스", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber))

            '*^입안부서#로^*
            '2015/08/24
            PgHwpCtrl.UtilHwp.replaceAllText("*^입안부서#로^*", UtilString.getPostPosition(LawEditorProgramInfo.LawUserInfo.AgendaDept, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krRO, False), True)
        Catch ex As Exception
            ' An exception from any write is rethrown to the caller, and fields written before it
            ' stay filled.
            Throw ex
        End Try
    End Sub
End Class
