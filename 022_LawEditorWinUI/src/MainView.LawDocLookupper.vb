' Merges sections of a gov plan document into an after plan document, each loaded from HWP data
' into its own LEHwpEdit editor. Paragraph positions come from
' revisedPlanObject.getContentsLocation, which stores its result in m_indi_para_pos or
' m_cont_para_beg, so each value must be read right after the call that fills it. First the
' paragraphs after the ContAttacheBeg location are collected through getText and re-inserted. Then
' the tail after ContAmndNext is carried across through a scratch editor, and the result goes
' through several clean-up passes before it is returned as data.
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork


Partial Public Class MainViewWorker
    'Status,Gov,Local문서 데이터소스 조회 한 뒤 수정,Approval : 수정계획문서와 병합
    Private textCorrUtil As LawEditor.Biz.Structure.TextCorrectUtil
    ''' <summary>
    ''' Returns the after document rewritten with sections from the gov document. afterPlanType
    ''' decides how section ends are found: AmndBefText uses the ContAmndNext location, and other
    ''' types search for the numbered line. AttachBefererence also adds a trailing deletion.
    ''' </summary>
    Public Function LawDocList_MergeContent(ByVal revisedPlanObject As LawEditor.Biz.Structure.HwpRevisedLawPlan,
                              ByVal planHwpData_gov As String,
                              ByVal planHwpData_after As String,
                              ByVal afterPlanType As LawContentPlanType) As String

        ' m_Control holds the gov document (the source) and m_TestControl the after document (the
        ' target). procControl is a scratch editor that carries a block between them, and all
        ' three are disposed in Finally.
        Dim m_Control As New LEHwpEdit
        Dim m_TestControl As New LEHwpEdit
        Dim procControl As New LEHwpEdit

        Dim searchParaBeg As Integer
        Dim searchParaEnd As Integer
        Dim searchString As String = ""
        Dim TextArr As New List(Of String)

        Dim firstNum_str_long As String = ""

        Try

            m_Control.UtilHwp.SetData(planHwpData_gov)
            m_TestControl.UtilHwp.SetData(planHwpData_after)

            'gov문서 부칙 최초엔터위치로 문자열 취득 및 복사
            revisedPlanObject.getContentsLocation(m_Control, LawEditor.FrameWork.Com.RevionPlanContextType.ContAttacheBeg)
            searchParaBeg = revisedPlanObject.m_indi_para_pos
            ' A position of 0 or -1 means the gov document has no usable section start, so the
            ' whole first copy step is skipped; beginPos serves only as this flag.
            Dim beginPos As Integer = If(searchParaBeg = 0 OrElse searchParaBeg = -1, 0, 1)

            If beginPos <> 0 Then
                m_Control.UtilHwp.HwpRun("Select")
                m_Control.UtilHwp.MoveParaEnd()
                m_Control.UtilHwp.GetTextBlock(searchString)

                ' The first run of digits in the selected line becomes the search key: text "abc
                ' 12 (x)" gives "12", so the search looks for "12.". With no digits the key is
                ' empty and the search text is only ".".
                firstNum_str_long = Regex.Match(searchString, "\d+").Value

                m_Control.UtilHwp.findText(firstNum_str_long & ".", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT)
                ' The paragraph holding the found "N." becomes the exclusive end of the range that
                ' is copied.
                m_Control.UtilHwp.GetPos(0, searchParaEnd, 0)
                m_Control.UtilHwp.Cancel()  '취소 후 위치 보장
                m_Control.UtilHwp.SetPos(0, searchParaBeg, 0)
                ' Copying starts one paragraph below the located start, so the start line itself
                ' is not copied. For example, start 10 and end 15 copy the non-blank paragraphs 11
                ' to 14.
                searchParaBeg += 1
                TextArr = getText(m_Control, searchParaBeg, searchParaEnd)


                'planobject 엔터와 hwp컨트롤 블럭설정용 위칠치 변환
                revisedPlanObject.getContentsLocation(m_TestControl, LawEditor.FrameWork.Com.RevionPlanContextType.ContAttacheBeg)
                searchParaBeg = revisedPlanObject.m_indi_para_pos

                ' -1 means the after document has no such section, so the collected paragraphs are
                ' not inserted, though an Enter is still added further down.
                If Not searchParaBeg = -1 Then

                    If afterPlanType = LawContentPlanType.AmndBefText Then
                        revisedPlanObject.getContentsLocation(m_TestControl, LawEditor.FrameWork.Com.RevionPlanContextType.ContAmndNext)
                        m_TestControl.UtilHwp.SetPos(0, revisedPlanObject.m_cont_para_beg, 0)
                        ' Stepping up two paragraphs from the ContAmndNext start gives the last
                        ' paragraph to replace, which leaves the line just above that section in
                        ' place.
                        m_TestControl.UtilHwp.MovePrevPara()
                        m_TestControl.UtilHwp.MovePrevPara()    '부칙이전줄로 바로위줄로 이동
                        Dim searchParaEnd2 As Integer : m_TestControl.UtilHwp.GetPos(0, searchParaEnd2, 0)
                        searchParaBeg += 1
                        m_TestControl.UtilHwp.SelectBlock(searchParaBeg, searchParaEnd2)
                        m_TestControl.UtilHwp.Delete()
                        ' Paragraphs go back in one by one with an Enter between them but none
                        ' after the last, so exactly TextArr.Count paragraphs are inserted.
                        For i As Integer = 0 To TextArr.Count - 1
                            m_TestControl.UtilHwp.InsertData(TextArr(i))
                            m_TestControl.UtilHwp.MoveParaEnd()
                            If i <> TextArr.Count - 1 Then m_TestControl.UtilHwp.InsertEnter(True)
                        Next
                    Else
                        m_TestControl.UtilHwp.HwpRun("Select")
                        m_TestControl.UtilHwp.MoveParaEnd()
                        m_TestControl.UtilHwp.GetTextBlock(searchString)

                        firstNum_str_long = Regex.Match(searchString, "\d+").Value

                        m_TestControl.UtilHwp.findText(firstNum_str_long & ".", UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT)
                        m_TestControl.UtilHwp.GetPos(0, searchParaEnd, 0)
                        m_TestControl.UtilHwp.Cancel()  '취소 후 위치 보장
                        searchParaBeg += 1
                        m_TestControl.UtilHwp.SetPos(0, searchParaBeg, 0)

                        m_TestControl.UtilHwp.MoveParaBegin()            '부칙의 첫 문단으로 이동해서

                        m_TestControl.UtilHwp.HwpRun("Select")           'eng_02는 맨앞의 부호 하나는 제외해야하므로 앞에서 한칸 더 SELECT
                        ' Ending the selection at the end of the paragraph before searchParaEnd
                        ' keeps the "N." paragraph itself, matching the exclusive end that getText
                        ' uses.
                        m_TestControl.UtilHwp.SetPos(0, searchParaEnd, 0)   '그 뒤에 gov문서와 같은 수만큼만 딜리트해야 하므로
                        m_TestControl.UtilHwp.MovePrevPara()
                        m_TestControl.UtilHwp.MoveParaEnd()

                        m_TestControl.UtilHwp.Delete()                   'gov문서와 사이즈 맞추기위해 딜리트 이후 맨 마지막 한줄 추가 제거
                        For i As Integer = 0 To TextArr.Count - 1
                            m_TestControl.UtilHwp.InsertData(TextArr(i))
                            m_TestControl.UtilHwp.MoveParaEnd()
                            If i <> TextArr.Count - 1 Then m_TestControl.UtilHwp.InsertEnter(True)
                        Next
                    End If

                End If
                ' This runs whenever the gov start was found, even when the after document had no
                ' section, and adds one paragraph break at the cursor.
                m_TestControl.UtilHwp.InsertEnter(True)
            End If

            revisedPlanObject.getContentsLocation(m_Control, LawEditor.FrameWork.Com.RevionPlanContextType.ContAmndNext)
            searchParaBeg = revisedPlanObject.m_indi_para_pos

            ' The gov tail that starts one paragraph after ContAmndNext is copied into procControl
            ' and then replaces the matching tail of the after document.
            If searchParaBeg > 0 Then
                If afterPlanType = LawContentPlanType.AmndBefText Then
                    '부칙개정문의 부칙 줄바꿈 내용을 최신버젼에 추가 하여 부칙개정문 생성 
                    revisedPlanObject.getContentsLocation(m_Control, LawEditor.FrameWork.Com.RevionPlanContextType.ContAddProvBeg)
                    ' For AmndBefText the copy ends at the top of the page holding the
                    ' ContAddProvBeg location, so the range runs from searchParaBeg+1 to that
                    ' page-top paragraph.
                    m_Control.UtilHwp.MovePageUp()  '수정계획문서 개정문부칙은 페이지상단에
                    Dim position_Am_Attach_beg As Integer
                    m_Control.UtilHwp.GetPos(0, position_Am_Attach_beg, 0)

                    Dim position_Am_Attach_end As Integer
                    m_Control.UtilHwp.GetPos(0, position_Am_Attach_end, 0)
                    m_Control.UtilHwp.SelectBlock(searchParaBeg + 1, position_Am_Attach_beg)

                    m_Control.UtilHwp.Copy()

                    procControl.UtilHwp.Paste()
                    procControl.UtilHwp.MoveToBegin() '수정계획 부칙개정문으로부터 복사해온 빈줄 삭제
                    ' A leading empty line carried over by the copy is removed, so the pasted
                    ' block starts with text.
                    If procControl.UtilHwp.EmptyLineYN = True Then procControl.UtilHwp.DeleteLine()

                Else

                    ' Otherwise the copy runs from the paragraph after ContAmndNext through the
                    ' last paragraph of the gov document.
                    m_Control.UtilHwp.MoveToEnd()      '부칙지정경우 이전문서의 마지막줄까지 복사

                    Dim position_Last_attache_end As Integer
                    m_Control.UtilHwp.GetPos(0, position_Last_attache_end, 0)
                    searchParaBeg += 1
                    m_Control.UtilHwp.SelectBlock(searchParaBeg, position_Last_attache_end)
                    m_Control.UtilHwp.Copy()
                    procControl.UtilHwp.Paste()
                End If

                revisedPlanObject.getContentsLocation(m_TestControl, LawEditor.FrameWork.Com.RevionPlanContextType.ContAmndNext)
                searchParaBeg = revisedPlanObject.m_indi_para_pos
                m_TestControl.UtilHwp.MoveToEnd()         'hwp컨트롤 문서도 부칙 개정문 바로위 줄에 복사

                Dim position_Amd_Attache_end As Integer
                m_TestControl.UtilHwp.GetPos(0, position_Amd_Attache_end, 0)
                searchParaBeg += 1
                ' Everything in the after document from the paragraph after its own ContAmndNext
                ' location to its end is deleted before the copied tail goes in.
                m_TestControl.UtilHwp.SelectBlock(searchParaBeg, position_Amd_Attache_end)
                m_TestControl.UtilHwp.Delete()

                '문서 마지막으로 이동  
                m_TestControl.UtilHwp.MoveToEnd()

                ' Blank paragraphs are removed and the insertion point is set to 14-point
                ' left-aligned text before the copied block is inserted.
                m_TestControl.UtilHwp.DeleteBlankPara()
                m_TestControl.UtilHwp.setFontSize(14)
                m_TestControl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.AlignLeft)

                'Insert data
                If afterPlanType = LawContentPlanType.AmndBefText Then
                    ' AmndBefText adds a line break first, so the inserted block starts on its own
                    ' paragraph.
                    m_TestControl.UtilHwp.InsertText(vbCrLf)
                End If
                ' The whole of procControl is taken as data and inserted. The editor is disposed
                ' right after, and the Finally block disposes it again.
                m_TestControl.UtilHwp.InsertData(procControl.UtilHwp.GetData(False))

                procControl.Dispose()

            End If

            If afterPlanType = LawContentPlanType.AttachBefererence Then
                Dim position_Amd_Attache_beg As Integer = -1

                ' The last paragraph index is read before the lookups and becomes the end of the
                ' deletion.
                Dim para_count = m_TestControl.UtilHwp.getLastPara   '부칙개정문이 포함된 수정계획문서에서 부칙후보문서와 함께 :마지막문단 위치
                revisedPlanObject.getContentsLocation(m_TestControl, LawEditor.FrameWork.Com.RevionPlanContextType.ContAttacheRefBeg)
                position_Amd_Attache_beg = revisedPlanObject.m_indi_para_pos
                ' If ContAttacheRefBeg is not found (0 or less), ContAddProvBeg is looked up
                ' instead, and the position is then reread from m_indi_para_pos in either case.
                If position_Amd_Attache_beg <= 0 Then revisedPlanObject.getContentsLocation(m_TestControl, LawEditor.FrameWork.Com.RevionPlanContextType.ContAddProvBeg)
                position_Amd_Attache_beg = revisedPlanObject.m_indi_para_pos
                If position_Amd_Attache_beg > 0 Then   '부칙후보문서 + 부칙개정문 병합문서에서 부칙후보문서 시작위치 ~ 개정문부칙 앞까지 삭제 후삭제한문서다음부터개정문부칙 Paste
                    m_TestControl.UtilHwp.SelectBlock(position_Amd_Attache_beg, para_count)
                    m_TestControl.UtilHwp.Delete()

                End If
            End If

            ' The merged document passes through blank-page removal, CheckQMark, special-character
            ' correction and CheckSymbolUtil in that order; each pass takes and returns HWP data.
            m_TestControl.UtilHwp.removeBlankPage()
            planHwpData_after = m_TestControl.UtilHwp.GetData(False)

            '매개변수로 넘어온 문서 중 개정문 바로 아래 문단에 "◇ 기본개정안" 문구 제거 처리
            Dim check_qMark As New LawEditor.FrameWork.HwpControl.CheckQMark
            planHwpData_after = check_qMark.CheckReplace(planHwpData_after, False)

            planHwpData_after = textCorrUtil.updateSpecCharsHwp(planHwpData_after)

            ' 전처리 시점 수정 [2014-02-18]
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(38, "")

            Dim checkSymbolUtil = New LawEditor.Biz.Structure.CheckSymbolUtil

            planHwpData_after = checkSymbolUtil.Check(planHwpData_after)

            Return planHwpData_after

        Catch ex As Exception
            ' Exceptions are rethrown unchanged, and the Finally block still disposes every
            ' editor.
            Throw
        Finally
            m_Control.Dispose()
            m_TestControl.Dispose()

            procControl.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Collects the HWP data of each non-blank paragraph from beforePara up to but not including
    ''' findPara, in document order. If findPara is not above beforePara, the list comes back empty.
    ''' </summary>
    Private Function getText(ByVal HwpCtrl As LEHwpEdit, ByVal beforePara As Integer, ByVal findPara As Integer) As List(Of String)
        Dim beforeParaState As String = ""
        Dim resultText As New List(Of String)
        HwpCtrl.UtilHwp.SetPos(0, beforePara, 0)
        ' The loop ends once the cursor's paragraph index reaches or passes findPara.
        While (beforePara < findPara)
            ' The paragraph's plain text decides whether it counts as blank, while the value
            ' stored is the selected paragraph's data from GetDataPara.
            HwpCtrl.UtilHwp.GetTextPara(beforeParaState)
            HwpCtrl.UtilHwp.SelectPara()
            If beforeParaState.Trim <> "" Then
                Dim dataText As String = HwpCtrl.UtilHwp.GetDataPara
                resultText.Add(dataText)
            End If
            HwpCtrl.UtilHwp.MoveNextPara()
            ' beforePara is reread from the cursor rather than incremented, so the loop follows
            ' wherever MoveNextPara actually lands.
            HwpCtrl.UtilHwp.GetPos(0, beforePara, 0)
        End While
        Return resultText
    End Function

End Class
