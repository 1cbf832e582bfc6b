' Fills a generated PG document for the attachment law type, using content taken from a parsed
' plan document and from user and law metadata. Most members forward to PGDocumentUtil, so the
' base class holds all state: the editors PgHwpCtrl and PlanHwpCtrl, the section buffers and the
' law properties. UpdateField runs the base update first. It then copies sections out of the plan
' into the base buffers, cleans them in a scratch LEHwpEdit, and pastes them into the PG document
' at named fields or at *^...^* marker text. SetPGLawTitleInfo and SetFWLawTitleInfo fill header
' fields from base properties and LawEditorProgramInfo.LawUserInfo.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Meets IPGDocumentUtil by overloading or shadowing base members. Apart from UpdateField and the
''' two title-info methods, each member only delegates to PGDocumentUtil.
''' </summary>
Public Class PGDocumentAL
    Inherits PGDocumentUtil
    Implements IPGDocumentUtil


    ''' <summary>
    ''' LawTypeTop is set before RevCoreData is stored. revCoreData may be Nothing, in which case
    ''' the base RevCoreData is set to Nothing.
    ''' </summary>
    Public Sub New(Optional ByVal revCoreData As RevCoreData = Nothing)
        Try
            MyBase.LawTypeTop = FrameWork.Com.LawTopType.Attach '별표,별지 이므로.
            MyBase.RevCoreData = revCoreData
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shadows hides every base InitContents overload. The argument is ignored and the base is
    ''' always called with Nothing.
    ''' </summary>
    Public Shadows Sub InitContents(Optional ByVal revCoreData As Biz.Structure.RevCoreData = Nothing)
        MyBase.InitContents(Nothing)
    End Sub

    Public Overloads Sub SetMetaData(ByVal revCoreData As RevCoreData, Optional ByVal strSavePath As String = "", Optional ByVal dtANC As String = "") Implements IPGDocumentUtil.SetMetaData
        MyBase.SetMetaData(revCoreData, strSavePath, dtANC)

    End Sub

    Public Overloads Sub SetMetaData(ByVal GZT_SEQ As String, ByVal LS_NM As String, ByVal REV_TYPE As String,
                                     ByVal LS_CLS_NM As String, ByVal ANC_NO As String, ByVal ANC_YD As String,
                                     ByVal CPT_OFI_ORG_NM As String) Implements IPGDocumentUtil.SetMetaData

        MyBase.SetMetaData(GZT_SEQ, LS_NM, REV_TYPE, LS_CLS_NM, ANC_NO, ANC_YD, CPT_OFI_ORG_NM)

    End Sub

    ''' <summary>
    ''' The base update always runs first. When DevideDocPlan is False the extraction loop is
    ''' skipped, so the section buffers keep whatever they already held. isFW is only passed on to
    ''' the base.
    ''' </summary>
    Public Overloads Sub UpdateField(Optional ByVal DevideDocPlan As Boolean = True, Optional ByVal isFW As Boolean = False) Implements IPGDocumentUtil.UpdateField

        MyBase.UpdateField(DevideDocPlan, isFW)

        ' Scratch editor used both to turn extracted sections into text and to assemble the 개정문
        ' content. The Finally block disposes it whatever happens.
        Dim util_hwp_ As New LEHwpEdit

        Try

            If DevideDocPlan Then
                ' Enum.GetValues returns one entry per name, so aliased names would repeat a
                ' value. Distinct makes each section be extracted at most once.
                For Each planContxtType In System.Enum.GetValues(GetType(RevionPlanContextType)).Cast(Of RevionPlanContextType)().Distinct()

                    Select Case planContxtType
                        Case RevionPlanContextType.All
                        Case RevionPlanContextType.제안사유

                        Case RevionPlanContextType.개정이유개정이유
                            ' Every filling case follows the same steps. getContentsData, called
                            ' with size 11 and True, returns the section's data. The paragraph
                            ' range is read from m_cont_para_beg and m_cont_para_end straight
                            ' after the call, before another case calls getContentsData again. The
                            ' data is then loaded into the scratch editor to get its plain text.
                            Dim planSet = _BodyreasonHwpData
                            planSet.RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData, planContxtType, 11, True, planSet.HasATFMAttachedText)
                            planSet.RevPlanContextType = planContxtType
                            planSet.RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                            planSet.RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end

                            util_hwp_.UtilHwp.SetData(planSet.RevPlanContextHwpData, False)
                            util_hwp_.UtilHwp.SelectAll()
                            ' This plain text is what the 이유 및 주요내용 step checks to decide which
                            ' reason section has content.
                            planSet.RevPlanContextText = util_hwp_.UtilHwp.GetText(False)
                            planSet = Nothing

                        Case RevionPlanContextType.개정이유개정이유PG
                            Dim planSet = _BodyreasonPGHwpData
                            planSet.RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData, planContxtType, 11, True, planSet.HasATFMAttachedText)
                            planSet.RevPlanContextType = planContxtType
                            planSet.RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                            planSet.RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end

                            util_hwp_.UtilHwp.SetData(planSet.RevPlanContextHwpData, False)
                            util_hwp_.UtilHwp.SelectAll()
                            planSet.RevPlanContextText = util_hwp_.UtilHwp.GetText(False)
                            planSet = Nothing

                        Case RevionPlanContextType.소관부처의견

                        Case RevionPlanContextType.개정요지
                            Dim planSet = _BodySummaryHwpData
                            planSet.RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData, planContxtType, 11, True, planSet.HasATFMAttachedText)
                            planSet.RevPlanContextType = planContxtType
                            planSet.RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                            planSet.RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end

                            util_hwp_.UtilHwp.SetData(planSet.RevPlanContextHwpData, False)
                            util_hwp_.UtilHwp.SelectAll()
                            planSet.RevPlanContextText = util_hwp_.UtilHwp.GetText(False)
                            planSet = Nothing


                        Case RevionPlanContextType.신설개정필요조문

                        ' VB Case blocks do not fall through, so these empty cases do nothing.
                        ' Only 제개정안 fills _CommandEntHwpData.
                        Case RevionPlanContextType.신구조문대비표
                        Case RevionPlanContextType.조문내용체계도
                        Case RevionPlanContextType.제개정안
                            ' Unlike the other cases, this one selects from paragraph 0 to the
                            ' last paragraph and sets font size 11 before reading the text. The
                            ' scratch editor is left holding the resized content.
                            Dim planSet = _CommandEntHwpData

                            planSet.RevPlanContextHwpData = _HwpLawReviedPlan.getContentsData(GetPlanHwpData, planContxtType, 11, True, planSet.HasATFMAttachedText)
                            planSet.RevPlanContextType = planContxtType
                            planSet.RevPlanContextBeginPara = _HwpLawReviedPlan.m_cont_para_beg
                            planSet.RevPlanContextEndPara = _HwpLawReviedPlan.m_cont_para_end

                            util_hwp_.UtilHwp.SetData(planSet.RevPlanContextHwpData, False)
                            util_hwp_.UtilHwp.SelectBlockEtoE(0, util_hwp_.UtilHwp.getLastPara())
                            util_hwp_.UtilHwp.setFontSize(11, "")

                            planSet.RevPlanContextText = util_hwp_.UtilHwp.GetText(False)
                            planSet = Nothing

                        Case RevionPlanContextType.개정문
                        Case RevionPlanContextType.관련서식
                        Case RevionPlanContextType.신소주완
                        Case RevionPlanContextType.SIZE
                    End Select
                Next
            End If

            ' 이유 및 주요내용
            If MyBase.PgHwpCtrl.UtilHwp.IsExistField("F_개정이유 및 주요내용") Then
                ' Or evaluates both sides, so both RevPlanContextText values must be non-Nothing
                ' here, even when the first one already has text.
                If _BodyreasonPGHwpData.RevPlanContextText.Length > 0 _
                Or _BodyreasonHwpData.RevPlanContextText.Length > 0 Then

                    ' The PG variant wins whenever it has text. For example, an empty PG text with
                    ' a non-empty plain text selects _BodyreasonHwpData's data. IIf returns
                    ' Object, so GeWyum is untyped.
                    Dim GeWyum = IIf(_BodyreasonPGHwpData.RevPlanContextText.Length > 0, _BodyreasonPGHwpData.RevPlanContextHwpData, _BodyreasonHwpData.RevPlanContextHwpData)

                    With MyBase.PgHwpCtrl

                        .UtilHwp.MoveToField("F_개정이유 및 주요내용")
                        ' Writes the heading, for example "◇X이유" when RevisionTypeDescOfIssue is
                        ' X. It then appends two rows and puts the reason content in the next cell
                        ' with 190 line spacing. Cancel clears the selection before moving on to
                        ' the next cell for "◇주요내용".
                        .UtilHwp.InsertText(String.Format("◇{0}이유", RevisionTypeDescOfIssue.ToString))
                        .UtilHwp.AppendRow()
                        .UtilHwp.AppendRow()
                        .UtilHwp.NextRowCell()
                        .UtilHwp.InsertData(GeWyum)
                        .UtilHwp.SelectAll()
                        .UtilHwp.setLineSpacing(190, "")
                        .UtilHwp.Cancel()
                        .UtilHwp.NextRowCell()

                        .UtilHwp.InsertText("◇주요내용")

                    End With
                ElseIf _HwpLawReviedPlan.m_cont_para_beg >= 0 Then
                    MyBase.PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")
                    Dim strText As String = MyBase.PgHwpCtrl.UtilHwp.GetText(False)
                    ' IndexOf returns 0 for a match at the very start, so any match from the
                    ' first character on counts.
                    If strText.IndexOf("이유 및 주요") >= 0 Then
                        MyBase.PgHwpCtrl.UtilHwp.InsertText(String.Format("◇{0}이유 및 주요내용", RevisionTypeDescOfIssue.ToString))
                    Else
                        MyBase.PgHwpCtrl.UtilHwp.InsertText("◇주요내용")
                    End If
                Else
                    ' With no located range, only the reason heading is written and no content is
                    ' inserted.
                    MyBase.PgHwpCtrl.UtilHwp.MoveToField("F_개정이유 및 주요내용")
                    MyBase.PgHwpCtrl.UtilHwp.InsertText(String.Format("◇{0}이유", RevisionTypeDescOfIssue.ToString))
                End If
            ElseIf (Me.AllPGText.Contains("*^이유내용^*")) Then
                With MyBase.PgHwpCtrl
                    .UtilHwp.findText("*^이유내용^*")
                    .UtilHwp.InsertData(_BodyreasonHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With
            End If
            '주요내용
            If MyBase.PgHwpCtrl.UtilHwp.IsExistField("F_주요내용") Then
                With MyBase.PgHwpCtrl
                    .UtilHwp.MoveToField("F_주요내용")
                    .UtilHwp.InsertData(_BodySummaryHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With
            ElseIf (Me.AllPGText.Contains("*^주요내용^*")) Then
                With MyBase.PgHwpCtrl
                    .UtilHwp.findText("*^주요내용^*")
                    .UtilHwp.InsertData(_BodySummaryHwpData.RevPlanContextHwpData)
                    .UtilHwp.SelectAll()
                    .UtilHwp.setLineSpacing(190, "")
                End With
            End If


            ' Reads the current page settings and writes the same values back, passing 4 as the
            ' extra last argument.
            Dim top As Integer, bottom As Integer, orientation As Integer, [widening] As Integer, left As Integer, right As Integer, HeaderLen As Integer, FooterLen As Integer, gutterlen As Integer

            Me.PgHwpCtrl.UtilHwp.getPageSizeInfo(left, right,
                                                 top, bottom,
                                                 orientation, [widening],
                                                 HeaderLen, FooterLen,
                                                 gutterlen)
            Me.PgHwpCtrl.UtilHwp.setPageSizeInfo(left, right, top, bottom, orientation, [widening], HeaderLen, FooterLen, gutterlen, 4)  'unit= hwp mili

            LoadingHelper.ProgressBarPerformStep(40, "")


            '부칙
            If Me.AllPGText.Contains("*^부칙^*") Then
                PgHwpCtrl.UtilHwp.findText("*^부칙^*")
                PgHwpCtrl.UtilHwp.InsertData("")
            End If


            '개정문
            If Me.AllPGText.Contains("*^개정문^*") Then

                ' Builds the 개정문 content in the scratch editor from the 제개정안 section. It resizes
                ' fonts, reworks or drops tables by their first cell, removes blank paragraphs,
                ' and then pastes the result at the marker.
                PgHwpCtrl.UtilHwp.findText("*^개정문^*")
                '_CommandEntHwpData 확인
                '헤더 삭제
                '폰트 돌림.
                '페이지설정.

                PgHwpCtrl.UtilHwp.getPageDefInfo(True)

                With util_hwp_
                    .UtilHwp.DefaultTempletPageDef = PgHwpCtrl.UtilHwp.DefaultTempletPageDef

                    ' Reloading replaces whatever the scratch editor held from the extraction
                    ' loop. When DevideDocPlan was False, this is the buffer's earlier content.
                    .UtilHwp.SetData(_CommandEntHwpData.RevPlanContextHwpData, False)

                    .UtilHwp.MoveFileTop()
                    .UtilHwp.SelectAll()
                    .UtilHwp.setFontSize(11, "")
                End With

                Dim tblLst As New List(Of HwpCtrlPos)
                ' Fills tblLst with the List, Para and Pos of each table control in the scratch
                ' document.
                util_hwp_.UtilHwp.getTbCtrlPos(tblLst, False)
                ' Tables are handled from last to first so that earlier positions stay valid.
                tblLst.Reverse()

                For Each hwpPos In tblLst
                    util_hwp_.SetPos(hwpPos.List, hwpPos.Para, hwpPos.Pos)
                    Dim tableText = util_hwp_.UtilHwp.GetFirstTextInTable
                    Console.WriteLine("표의 첫번째 셀의 텍스트 문자열 [{0}]", tableText)
                    ' The first rule keeps a table and sets its font to 11 and its page definition
                    ' from the template. The second deletes a table whose first cell, with spaces
                    ' removed, has at least one character before 의안소관부서명. For example, "가 의안소관부서명"
                    ' becomes "가의안소관부서명" and matches, while "의안소관부서명" alone does not, because .+
                    ' needs one character.
                    If Regex.IsMatch(tableText, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then

                        With util_hwp_
                            .UtilHwp.SetFontbyTable(hwpPos, 11)
                            .UtilHwp.SetPagedefFromTempletDoc(hwpPos.List, hwpPos.Para, hwpPos.Pos)
                        End With

                    ElseIf Regex.IsMatch(Regex.Replace(tableText, " ", "").Trim.ToString(), ".+(의안소관부서명)") Then
                        With util_hwp_
                            ' Puts the cursor back on the table before the paragraph holding it is
                            ' deleted.
                            .SetPos(hwpPos.List, hwpPos.Para, hwpPos.Pos)
                            .UtilHwp.deletePara(True)
                        End With
                    End If
                Next


                ' Deletes blank paragraphs, meaning those whose trimmed text is empty, starting
                ' from the start of the current paragraph. lastPara is fixed before any deletion,
                ' and deleting shrinks the document, so the cursor may never reach it. In that
                ' case the loop stops when MoveNextPara no longer advances, meaning two readings
                ' give the same paragraph. A cursor past lastPara is allowed at most 100 further
                ' passes. For example, with lastPara 5 and the cursor at 2, paragraphs 2, 3 and 4
                ' are visited and the loop ends on 5.
                Try
                    util_hwp_.UtilHwp.MoveParaBegin()
                    Dim lastPara = util_hwp_.UtilHwp.getLastPara
                    Dim nCount = 0
                    Dim nCurPara As Integer
                    Dim nPrevPara As Integer = -1

                    Do While True
                        nCurPara = util_hwp_.UtilHwp.GetPara()
                        If util_hwp_.UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                            util_hwp_.UtilHwp.Delete()
                        End If

                        If lastPara = nCurPara Then
                            Exit Do    ' 문서의 마지막이면 끝낸다.
                        ElseIf lastPara < nCurPara Then
                            nCount += 1
                            If nCount > 100 Then
                                Exit Do
                            End If
                        Else
                            If nPrevPara = nCurPara Then
                                Exit Do    ' 문서의 마지막이면 끝낸다.
                            End If
                            nPrevPara = nCurPara
                            util_hwp_.UtilHwp.MoveNextPara()
                        End If
                    Loop
                Catch ex As Exception
                    Throw ex
                End Try


                ' The marker is searched again so that the insertion replaces the marker itself,
                ' not wherever the cursor was last left.
                PgHwpCtrl.UtilHwp.MoveParaEnd()

                PgHwpCtrl.UtilHwp.findText("*^개정문^*")

                ' Inserts the cleaned scratch content, then applies 190 line spacing to the whole
                ' PG document.
                PgHwpCtrl.UtilHwp.InsertData(util_hwp_.UtilHwp.GetData(False))
                PgHwpCtrl.UtilHwp.SelectAll()
                PgHwpCtrl.UtilHwp.setLineSpacing(190, "")

            End If

            '개정안 
            If Me.AllPGText.Contains("*^개정안^*") Then

                PgHwpCtrl.UtilHwp.findText("*^개정안^*")
                ' Inserts whatever the scratch editor holds at this point. That is the cleaned
                ' 제개정안 content if the 개정문 block ran, otherwise the last section loaded during
                ' extraction.
                PgHwpCtrl.UtilHwp.InsertData(util_hwp_.UtilHwp.GetData(False))
                PgHwpCtrl.UtilHwp.SelectAll()
                PgHwpCtrl.UtilHwp.setLineSpacing(190, "")

            End If

            ' String.Format turns a Nothing value into an empty string, so the field is cleared
            ' rather than the call failing.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관명", String.Format("{0}", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus))

            ' Replaces every occurrence of the marker, not only the first.
            PgHwpCtrl.UtilHwp.replaceAllText("*^이유구분^*", RevisionTypeDescOfIssue, True)

            LoadingHelper.ProgressBarPerformStep(50, "")

        Catch ex As Exception
            Throw ex
        Finally
            util_hwp_.Dispose()
            util_hwp_ = Nothing
        End Try


    End Sub

    Public Overloads Sub UpdateMinisterDeptInfo(ByVal pg_HwpEdit As LEHwpEdit, ByVal in_ministerDeptDesc As String, ByVal in_ministerRepName As String) Implements IPGDocumentUtil.UpdateMinisterDeptInfo
        MyBase.UpdateMinisterDeptInfo(pg_HwpEdit, in_ministerDeptDesc, in_ministerRepName)

    End Sub

    ''' <summary>
    ''' Writes the promulgation fields from base properties. F_공포연도 is the first four characters of
    ''' LawAncSchDate, so a date string shorter than four characters throws here.
    ''' </summary>
    Public Sub SetPGLawTitleInfo() Implements IPGDocumentUtil.SetPGLawTitleInfo

        Try

            PgHwpCtrl.UtilHwp.FieldInsertText("F_공포번호", Me.LawAncSchNo)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공포일자", Me.LawAncSchDate)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공포연도", Me.LawAncSchDate.Substring(0, 4))

            Dim Display_DeptName_ As String = ""

            Dim DeptName_ As String = ""

            ' GetRepDeptName fills the two ByRef strings and returns whether a name was found.
            ' Only DeptName_ is used. A False result leaves the field untouched, and the 대통령 name
            ' is passed through SetPersonNameBlank with 2 and True first.
            If Me.GetRepDeptName("대통령", Display_DeptName_, DeptName_) Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_대통령명", SetPersonNameBlank(DeptName_, 2, True))
            End If

            If Me.GetRepDeptName("국무총리", Display_DeptName_, DeptName_) Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_국무총리명", DeptName_)
            End If

            ' Only F_법령명 and F_제개정구분 are checked for existence; every other field here is written
            ' unconditionally.
            If PgHwpCtrl.UtilHwp.IsExistField("F_법령명") Then
                ' ControlChars.NewLine is CR+LF, so only those pairs are removed and a lone LF
                ' would remain in the title.
                PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(LawTitle, ControlChars.NewLine, ""))
            End If

            If PgHwpCtrl.UtilHwp.IsExistField("F_제개정구분") Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_제개정구분", UtilContents.getRevTypeStr(MyBase.RevisionType).ToString)
            End If
            PgHwpCtrl.UtilHwp.FieldInsertText("F_이유구분", RevisionTypeDescOfIssue.ToString)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Fw 전용 "

    ''' <summary>
    ''' Fills the notice header fields, with dates counted from the current clock. The notice date
    ''' is today plus 7 days and the deadline is today plus 47 days, so the deadline always falls 40
    ''' days after the notice date.
    ''' </summary>
    Overloads Sub SetFWLawTitleInfo() Implements IPGDocumentUtil.SetFWLawTitleInfo

        Try

            Dim lawTitleinfo As PGDocumentLawInfo = Nothing

            GetLawInfoByLawName(lawTitleinfo)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관명", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)

            ' The year is taken from the notice date below.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고연도", DateAdd("d", 7, Now).Year.ToString)


            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고번호", MyBase.LawAncSchNo.ToString())
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(MyBase.LawTitle, ControlChars.NewLine, ""))

            ' getPostPosition attaches a particle to the law title using APPEND_JOSA_TRANS_PAIR
            ' with index 0; the marker name shows which particle pair it stands for. The 입안부서
            ' marker below uses index 4.
            PgHwpCtrl.UtilHwp.replaceAllText("*^법령명#를^*", LawEditor.FrameWork.Com.UtilString.getPostPosition(MyBase.LawTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False), True)    '규격 개정 시 오류 해결 : 조사붙이기

            PgHwpCtrl.UtilHwp.FieldInsertText("F_이유구분", Me.RevisionTypeDescOfIssue)


            ' Formats as year, month and day with no leading zeros on month or day.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_공고일자", Format(DateAdd("d", 7, Now), "yyyy년 M월 d일"))


            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령명", Replace(MyBase.LawTitle, ControlChars.NewLine, ""))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_제개정구분", MyBase.RevisionTypeDesc)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_법령구분", getTypeStr(MyBase.LawTypeTop, MyBase.LawTypeSub))

            PgHwpCtrl.UtilHwp.FieldInsertText("F_이유구분", Me.RevisionTypeDescOfIssue)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_마감일자", Format(DateAdd("d", 47, Now), "yyyy년 M월 d일").ToString)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)

            PgHwpCtrl.UtilHwp.FieldInsertText("F_주소", LawEditorProgramInfo.LawUserInfo.OfficeAddress)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_전자우편", LawEditorProgramInfo.LawUserInfo.Email)

            ' Fax and phone numbers go through getPhoneNoDiplay before insertion, while address,
            ' e-mail and department are inserted as stored.
            PgHwpCtrl.UtilHwp.FieldInsertText("F_팩스", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_입안부서", LawEditorProgramInfo.LawUserInfo.AgendaDept)
            PgHwpCtrl.UtilHwp.FieldInsertText("F_전화번호", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone))
            PgHwpCtrl.UtilHwp.FieldInsertText("F_팩스", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber))


            PgHwpCtrl.UtilHwp.replaceAllText("*^입안부서#로^*", LawEditor.FrameWork.Com.UtilString.getPostPosition(LawEditorProgramInfo.LawUserInfo.AgendaDept, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False), True)    '규격 개정 시 오류 해결 : 조사붙이기

            ' 법령관리 정보에 부처명 정보가 있을 경우, 해당 정보를 부처명으로 사용한다.
            If Me.LstLawInfo IsNot Nothing AndAlso MyBase.MinisterDeptDesc.Trim.Length = 0 Then
                PgHwpCtrl.UtilHwp.FieldInsertText("F_부처명", Me.LstLawInfo.CPT_OFI_NM.ToString)
            Else
                PgHwpCtrl.UtilHwp.FieldInsertText("F_부처명", MyBase.MinisterDeptDesc)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Pg 속성 "
    Public Overloads Sub ParsePlanDoc() Implements IPGDocumentUtil.ParsePlanDoc

        MyBase.ParsePlanDoc()

    End Sub

    ''' <summary>
    ''' Calling through the base type binds to PGDocumentUtil.GetPgDocPath. Calling Me.GetPgDocPath
    ''' here would resolve to this overload and recurse.
    ''' </summary>
    Public Overloads Function GetPgDocPath() As String Implements IPGDocumentUtil.GetPgDocPath

        Return DirectCast(Me, PGDocumentUtil).GetPgDocPath()

    End Function

    Public Overloads Sub SetRevTitleName() Implements IPGDocumentUtil.SetRevTitleName

        MyBase.SetRevTitleName()

    End Sub

    Public Overloads Sub SetRevDeptName() Implements IPGDocumentUtil.SetRevDeptName

        MyBase.SetRevDeptName()

    End Sub


#Region "Pg 속성 "
    ''' <summary>
    ''' These properties store nothing of their own; each get and set goes to the base, so the class
    ''' and the interface share one state.
    ''' </summary>
    ReadOnly Property AllPGText As String
        Get
            AllPGText = MyBase.AllPGText
        End Get
    End Property

    ReadOnly Property AllPlanText As String
        Get
            AllPlanText = MyBase.AllPlanText
        End Get
    End Property


    ReadOnly Property AncInfo As String
        Get
            AncInfo = MyBase.AncInfo
        End Get
    End Property

    Public Overloads Property DeptDesc As String
        Get
            DeptDesc = MyBase.DeptDesc
        End Get
        Set(ByVal value As String)
            MyBase.DeptDesc = value
        End Set
    End Property

    Public Overloads Property DeptDescList As String
        Get
            Return MyBase.DeptDescList
        End Get
        Set(ByVal value As String)
            MyBase.DeptDescList = value
        End Set
    End Property

    Public Overloads Property HwpLawPlanType As LawContentPlanType
        Get
            Return MyBase.HwpLawPlanType
        End Get
        Set(ByVal value As LawContentPlanType)
            MyBase.HwpLawPlanType = value
        End Set
    End Property


    ''' <summary>
    ''' The getter passes DateType on to the base, but the setter always writes with -1, whatever
    ''' index the caller gives.
    ''' </summary>
    Public Overloads Property LawAncSchDate(Optional DateType As Integer = -1) As String
        Get
            LawAncSchDate = MyBase.LawAncSchDate(DateType)
        End Get
        Set(ByVal value As String)
            MyBase.LawAncSchDate(-1) = value
        End Set
    End Property


    Public Overloads Property LawAncSchNo As String
        Get
            LawAncSchNo = MyBase.LawAncSchNo
        End Get
        Set(ByVal value As String)
            MyBase.LawAncSchNo = value
        End Set
    End Property

    Public Overloads Property LawTitle As String
        Get
            LawTitle = MyBase.LawTitle
        End Get
        Set(ByVal value As String)
            MyBase.LawTitle = value
        End Set
    End Property

    Public Overloads Property LawTypeSub As LawType
        Get
            LawTypeSub = MyBase.LawTypeSub
        End Get
        Set(ByVal value As LawType)
            MyBase.LawTypeSub = value
        End Set
    End Property

    Public Overloads Property LawTypeTop As FrameWork.Com.LawTopType
        Get
            Return MyBase.LawTypeTop
        End Get
        Set(ByVal value As FrameWork.Com.LawTopType)
            MyBase.LawTypeTop = value
        End Set
    End Property

    Public Overloads ReadOnly Property LawVMainList As LawViewMainList
        Get
            LawVMainList = MyBase.LawVMainList
        End Get
    End Property

    ReadOnly Property LawVMainListData As LawViewMainLawData
        Get
            Return MyBase.LawVMainListData
        End Get

    End Property


    Public Overloads Property MinisterDeptDesc() As String
        Get
            MinisterDeptDesc = MyBase.MinisterDeptDesc
        End Get
        Set(ByVal value As String)
            MyBase.MinisterDeptDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here, so callers can work through the editor but cannot replace it.
    ''' </summary>
    Public Overloads ReadOnly Property PgHwpCtrl As LEHwpEdit
        Get
            PgHwpCtrl = MyBase.PgHwpCtrl
        End Get
    End Property

    Public Overloads ReadOnly Property PlanHwpCtrl As LEHwpEdit
        Get
            Return MyBase.PlanHwpCtrl
        End Get
    End Property

    Public Overloads Property RevCoreData As Biz.Structure.RevCoreData
        Get
            Return MyBase.RevCoreData
        End Get
        Set(ByVal value As Biz.Structure.RevCoreData)
            MyBase.RevCoreData = value
        End Set
    End Property


    Public Overloads Property RevisionType As LawRevType
        Get
            Return MyBase.RevisionType
        End Get
        Set(ByVal value As LawRevType)
            MyBase.RevisionType = value
        End Set
    End Property

    ReadOnly Property RevisionTypeDesc As String
        Get
            Return MyBase.RevisionTypeDesc
        End Get

    End Property

    Public Overloads Property RevPlanCoreData As RevCoreData
        Get
            Return MyBase.RevPlanCoreData
        End Get
        Set(ByVal value As RevCoreData)
            MyBase.RevPlanCoreData = value
        End Set
    End Property

    Public Overloads Property RevTitleDesc As String
        Get
            Return MyBase.RevTitleDesc
        End Get
        Set(ByVal value As String)
            MyBase.RevTitleDesc = value
        End Set
    End Property

#End Region

#End Region

End Class
