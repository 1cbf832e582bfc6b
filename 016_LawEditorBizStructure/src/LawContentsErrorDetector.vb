' Checks a law document's table of contents for two kinds of error and can rewrite the document to
' correct them. The HWP data in inHwpData is the shared state: reformIndexDesc and reformContents
' load it into an LEHwpEdit editor, walk or search its paragraphs, and write the edited data back
' into inHwpData when they update it. reformIndexText works on one paragraph string, recording the
' faulty index text and its standard form in IndexErrorDesc and recommandIndexDesc.
' hasContentsError turns an ErrorDetector's list-number errors into ContentsErrorList, which the
' parameterless reformContents then consumes, so the check must run before that repair.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.PatternDefined
Imports LawEditor.FrameWork.HwpControl

Public Class LawContentsErrorDetector
    ''' <summary>
    ''' Set by reformIndexText to the trimmed matched text, with a trailing "(" removed. It is
    ''' overwritten on every examined match, even one that yields no usable number.
    ''' </summary>
    Public IndexErrorDesc As String = ""
    ''' <summary>
    ''' Standard index symbol built for the last error that had a number above zero; it is kept
    ''' until the next such hit.
    ''' </summary>
    Public recommandIndexDesc As String = ""
    ''' <summary>
    ''' Rebuilt from scratch on each hasContentsError call, so results from an earlier call are
    ''' discarded.
    ''' </summary>
    Public ContentsErrorList As List(Of OmitPartAndData)
    Public inHwpData As String = ""

    Public Sub New()
        inHwpData = inHwpData
    End Sub
    Public Sub New(inHwpData As String)
        Me.inHwpData = inHwpData
    End Sub

    ''' <summary>
    ''' Replaces only the document data; ContentsErrorList and the two description fields keep their
    ''' previous values.
    ''' </summary>
    Public Sub setData(inHwpData As String)
        Me.inHwpData = inHwpData
    End Sub


    '목차 색인 오류의 여부를 판단해준다.
    Public Function hasIndexError() As Boolean
        ' With needUpdate False the document is never edited or written back, and the paragraph
        ' scan stops at the first paragraph with an error.
        Return reformIndexDesc(False)
        '문자열에서 찾아서 업데이트 하는 방식은 목차 텍스트 부분의 FONT 맞추기가 어렵다.
        '그래서, 한/글을 하나하나 순차적으로 읽으면서 확인하도록 한다.
    End Function

    '목차의 색인 오류를 수정해준다.
    Public Function reformIndexDesc(needUpdate As Boolean) As Boolean
        ' endPara is read after MovePos(3), and the walk starts after MovePos(2). Each loop pass
        ' reads the current paragraph number into currPara.
        Dim endPara As Integer, startPara As Integer, currPara As Integer, listPos As Integer

        Dim hwpEditInstance As New LEHwpEdit()
        Dim hasIndexError As Boolean = False
        Try
            hwpEditInstance.SetData(inHwpData, False)
            Dim currParaText As String = ""

            hwpEditInstance.UtilHwp.MovePos(3)
            hwpEditInstance.UtilHwp.GetPos(startPara, endPara, listPos)
            hwpEditInstance.UtilHwp.MovePos(2)
            Do While True
                hwpEditInstance.UtilHwp.GetPos(startPara, currPara, listPos)
                hwpEditInstance.UtilHwp.MoveParaBegin()
                ' The paragraph's text is read from its start, so reformIndexText sees the whole
                ' paragraph.
                hwpEditInstance.UtilHwp.GetTextPara(currParaText)

                ' In update mode reformIndexText rewrites currParaText in place. The paragraph is
                ' then deleted and the corrected, NTrim-ed text is inserted in its place.
                If reformIndexText(currParaText, needUpdate) Then
                    hasIndexError = True
                    If Not needUpdate Then
                        Return hasIndexError
                    Else
                        hwpEditInstance.UtilHwp.deletePara(False)
                        hwpEditInstance.UtilHwp.InsertText(UtilString.NTrim(currParaText, False))
                    End If
                End If
                ' The limit is tested after the paragraph has been processed, so the paragraph at
                ' endPara is still checked.
                If currPara >= endPara Then
                    Exit Do
                End If
                hwpEditInstance.UtilHwp.MoveNextPara()
            Loop
            ' Reached in check mode only when no paragraph had an error, so the result is False.
            If Not needUpdate Then
                Return hasIndexError
            End If
            ' Only update mode copies the edited document back into inHwpData.
            inHwpData = hwpEditInstance.UtilHwp.GetData(False)
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on every path, including the early Return in check mode and the swallowed
            ' thread exceptions. After such an exception inHwpData stays unchanged.
            hwpEditInstance.Dispose()
        End Try

        Return hasIndexError
    End Function

    ''' <summary>
    ''' Tries each pattern in INDX_SYMBL_ERROR_PTTNS_DESC in order. The same idx selects the part
    ''' type from INDEX_TEXT_PATTERNS_TYPE, so the two arrays must stay aligned. It returns True at
    ''' the first match that yields a number above zero, and only that one occurrence is replaced.
    ''' </summary>
    Public Function reformIndexText(ByRef inStr As String, Optional needUpdate As Boolean = True) As Boolean
        '색인어 표시(‘제n편’, ‘제n장’ 등의 색인어 표시)
        Dim hasIndexError = False
        hasIndexError = False
        For idx As Integer = 0 To PatternDefined.INDX_SYMBL_ERROR_PTTNS_DESC.Length - 1
            Dim pttrn_sym As String = ""
            pttrn_sym = PatternDefined.INDX_SYMBL_ERROR_PTTNS_DESC(idx)
            If (Regex.IsMatch(inStr.Trim(), pttrn_sym)) Then
                Dim mchs As MatchCollection = Nothing
                mchs = Regex.Matches(inStr.Trim(), pttrn_sym)
                For eidx As Integer = 0 To mchs.Count - 1
                    ' Collects the text that already matches the standard symbol patterns. An
                    ' error match found inside one of these is already well formed and is skipped.
                    Dim tmep_lst As List(Of String) = UtilString.getMatches(inStr.Trim(), PatternDefined.INDEX_SYMBOL_PATTERNS_DESC)
                    Dim errorText = mchs(eidx).Value
                    ' A match may end at an opening parenthesis; it is stripped before the
                    ' containment test.
                    If errorText.Trim().EndsWith("(") Then
                        errorText = errorText.Replace("(", "")
                    End If
                    If tmep_lst.Count > 0 And UtilString.contains(errorText, tmep_lst, True, True, -1) Then
                        Continue For
                    End If
                    Dim errorNumber As Integer = 0
                    Dim errorSubNumber As Integer = 0

                    Me.IndexErrorDesc = mchs(eidx).Value.Trim()
                    If Me.IndexErrorDesc.EndsWith("(") Then
                        Me.IndexErrorDesc = Me.IndexErrorDesc.Substring(0, Me.IndexErrorDesc.Length - 1)
                    End If
                    'Reform할 때, 서브 색인을 추출할 수 있도록 한다.
                    Dim numberPart As String = Me.IndexErrorDesc
                    ' The first divider character found splits the text. The part before it
                    ' becomes numberPart, and the first digit run after it becomes errorSubNumber.
                    ' For example, a divider followed by "2" gives a sub-number of 2.
                    For Each number_t_token As String In PatternDefined.INDEX_SYMBOL_SUB_NUMBER_DIV_CHAR
                        If Trim(Me.IndexErrorDesc).Contains(number_t_token) Then
                            numberPart = Me.IndexErrorDesc.Substring(0, Me.IndexErrorDesc.IndexOf(number_t_token))
                            Dim subPart = Me.IndexErrorDesc.Substring(Me.IndexErrorDesc.IndexOf(number_t_token))
                            ' Regex.Match never returns Nothing. When there are no digits its
                            ' Value is empty, IsNumeric fails, and the sub-number stays 0.
                            Dim numberMatch = Regex.Match(subPart, "\d{1,}")
                            If Not (numberMatch Is Nothing OrElse Not IsNumeric(numberMatch.Value)) Then
                                errorSubNumber = UtilString.toInt(numberMatch.Value)
                            End If
                            Exit For
                        End If
                    Next

                    '목록 패턴으로 조잡하게 색인어 번호 추출
                    If PatternDefined.INDEX_TEXT_PATTERNS_TYPE(idx) = LawPartType._15_RM_JOKNO Or
                            PatternDefined.INDEX_TEXT_PATTERNS_TYPE(idx) = LawPartType._17_RM_HANGNO Or
                            PatternDefined.INDEX_TEXT_PATTERNS_TYPE(idx) = LawPartType._19_RM_MOKNO Then
                        ' The three part types tested above take their number from
                        ' IndexParser.MOK_NO, _13_RM_HANGNO takes it from HANG_NO, and every other
                        ' type takes the first digit run.
                        errorNumber = IndexParser.MOK_NO(numberPart)
                    ElseIf PatternDefined.INDEX_TEXT_PATTERNS_TYPE(idx) = LawPartType._13_RM_HANGNO Then
                        '항인 경우, 단순히 숫자만있는 것이므로, 그대로 번호로 추정한다.
                        errorNumber = IndexParser.HANG_NO(numberPart)
                    Else
                        '나머지는 정확히 번호 추출
                        Dim numberMatch = Regex.Match(numberPart, "\d{1,}")
                        If Not (numberMatch Is Nothing OrElse Not IsNumeric(numberMatch.Value)) Then
                            errorNumber = UtilString.toInt(numberMatch.Value)
                        End If
                    End If

                    ' A number of 0 means none could be extracted, so this match is passed over
                    ' and the next one is tried.
                    If errorNumber > 0 Then
                        Me.recommandIndexDesc = IndexParser.getIndexStandardSymbol(
                                PatternDefined.INDEX_TEXT_PATTERNS_TYPE(idx),
                                errorNumber,
                                errorSubNumber)
                        If needUpdate Then
                            ' The replacement targets the first occurrence in the untrimmed inStr,
                            ' so any leading and trailing spaces of the paragraph are kept.
                            inStr = UtilString.ReplaceFirst(inStr, Me.IndexErrorDesc, Me.recommandIndexDesc, 0)
                        End If
                        Return True
                    End If
                Next
            End If
        Next

        Return False
    End Function

    '목차에서 조문이 생략된 경우를 찾아낸다.
    Public Function hasContentsError(revCoreData As RevCoreData, Optional inLawWorkDetType As LawWorkDetType = LawWorkDetType.FULL) As Boolean
        ' Runs a full error collection over revCoreData for the given work type, then classifies
        ' the collected errors.
        Dim errorDetector As New ErrorDetector()
        errorDetector.getErrorList(revCoreData, inLawWorkDetType)
        Return hasContentsError(errorDetector)
    End Function

    '목차에서 조문이 생략된 경우를 찾아낸다.
    Public Function hasContentsError(error_detector As ErrorDetector) As Boolean
        Try
            ContentsErrorList = New List(Of OmitPartAndData)
            For Each error_col_data As ErrorCollectData In error_detector.errorDataList
                '채번 오류가 아닌 경우는 체크를 해주지 않는다.
                If error_col_data.errorType <> IndexErrorType.ListNumberError OrElse error_col_data.LawData Is Nothing Then
                    Continue For
                End If
                If error_col_data.LawData.m_prev_lawi Is Nothing AndAlso error_col_data.LawData.m_pppp_lawi Is Nothing Then
                    Continue For
                End If
                '예를 들어, 11조0의2는 11조부터 찾아서 체크해준다.
                If error_col_data.LawData.m_ctxt_type <> LawCommonCd.ContextType.IndexCode Then
                    Continue For
                End If

                '목차 영역의 색인 중 가장 비근한 색인(목차상의 색인이 매번 틀릴수 있어서)
                Dim refContCode As LawPart = Nothing
                '이전 조문에서 뺀 숫자는 목차 항목에 존재하지 않는 번호들이다.
                Dim hasNumList As New List(Of String)
                '목차 부분 중 가장 비근한 색인에 나온 색인 타입 정보
                If (Not error_col_data.LawData.m_pppp_lawi Is Nothing) Then
                    '이전 조문에 목차가 있는 경우.. (현재 조문은 목차가 아닌 본문에 있는 경우)
                    For Each prevContCode In error_col_data.LawData.m_pppp_lawi.m_child_list
                        If prevContCode.Equals(error_col_data.LawData) Then
                            Exit For
                        End If
                        If prevContCode.m_ctxt_type <> LawCommonCd.ContextType.IndexCode Then
                            Continue For
                        End If
                        refContCode = prevContCode
                    Next
                End If

                If Not refContCode Is Nothing Then
                    Dim errorIndxType = refContCode.m_indx_type
                    '같은 조에서의 조오류....
                    If error_col_data.LawData.m_item_mno = refContCode.m_item_mno Then
                        For div = refContCode.m_item_sno + 1 To error_col_data.LawData.m_item_sno - 1
                            hasNumList.Add(error_col_data.LawData.m_item_mno & "-" & div)
                        Next
                    Else
                        ' Different main numbers: every main number strictly between them gets
                        ' sub-number 0. For example, reference 9-1 and error 12-3 give 10-0 and
                        ' 11-0, then, because the reference sub-number is above 0, 12-0 and 12-2.
                        For div = refContCode.m_item_mno + 1 To error_col_data.LawData.m_item_mno - 1
                            hasNumList.Add(div & "-" & CInt(0))
                        Next
                        If refContCode.m_item_sno > 0 Then
                            hasNumList.Add(error_col_data.LawData.m_item_mno & "-" & CInt(0))
                            For div = 2 To error_col_data.LawData.m_item_sno - 1
                                hasNumList.Add(error_col_data.LawData.m_item_mno & "-" & div)
                            Next
                        End If
                    End If
                ElseIf Not error_col_data.LawData.m_pppp_lawi Is Nothing AndAlso error_col_data.LawData.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    refContCode = error_col_data.LawData.m_pppp_lawi
                    If error_col_data.LawData.m_item_sno > 0 Then
                        For div = 2 To error_col_data.LawData.m_item_sno - 1
                            hasNumList.Add(error_col_data.LawData.m_item_mno & "-" & div)
                        Next
                    End If
                    If error_col_data.LawData.m_item_mno > 0 Then
                        For div = 1 To error_col_data.LawData.m_item_mno - 1
                            hasNumList.Add(div & "-" & CInt(0))
                        Next
                    End If
                End If
                If refContCode Is Nothing Then
                    Continue For
                End If

                Dim omitIdxList As New List(Of IndexData)
                '에러가 있는 색인 데이터를 찾음....
                If hasNumList.Count > 0 Then
                    Dim findBeforError As Boolean = False
                    ' Candidates are tested from the last one added backwards. A candidate is
                    ' recorded when its standard symbol text appears inside the reference part's
                    ' content.
                    For idx As Integer = hasNumList.Count - 1 To 0 Step -1
                        Dim currIdxData = hasNumList(idx)
                        Dim errNum = UtilString.toInt(currIdxData.Substring(0, currIdxData.IndexOf("-")))
                        Dim errSubNum = UtilString.toInt(currIdxData.Substring(currIdxData.IndexOf("-") + 1))
                        Dim errIndxText As String = ""
                        Dim errIndxType = error_col_data.LawData.m_indx_type
                        errIndxText = IndexParser.getIndexStandardSymbol(error_col_data.LawData.m_indx_type, errNum, errSubNum)
                        If Not refContCode.m_ctxt_cont Is Nothing AndAlso refContCode.m_ctxt_cont.Contains(errIndxText) Then
                            Dim omitIndex = New IndexData
                            omitIndex.idxType = errIndxType
                            omitIndex.idxno = errNum
                            omitIndex.idxsubno = errSubNum
                            omitIdxList.Add(omitIndex)
                            findBeforError = True
                        End If
                    Next

                    '못찾았으면... (하위색인을 찾았으면, 하위색인은 제외한)
                    If Not findBeforError Then
                        ' Fallback when nothing matched: the reference's parent list, minus the
                        ' reference, plus its last child parts. Each hit reassigns
                        ' error_col_data.LawData, so the last part that matches becomes the part
                        ' to repair.
                        Dim refContCodeList = refContCode.getParentLawList(False, True)
                        If Not refContCodeList Is Nothing Then
                            refContCodeList.Remove(refContCode)
                        End If
                        refContCode.getLastChildPartList(refContCodeList)
                        For Each tempRefContCode In refContCodeList
                            For idx As Integer = hasNumList.Count - 1 To 0 Step -1
                                Dim currIdxData = hasNumList(idx)
                                Dim errNum = UtilString.toInt(currIdxData.Substring(0, currIdxData.IndexOf("-")))
                                Dim errSubNum = UtilString.toInt(currIdxData.Substring(currIdxData.IndexOf("-") + 1))
                                Dim errIndxText As String = ""
                                Dim errIndxType = error_col_data.LawData.m_indx_type
                                errIndxText = IndexParser.getIndexStandardSymbol(error_col_data.LawData.m_indx_type, errNum, errSubNum)
                                If Not tempRefContCode.m_ctxt_cont Is Nothing AndAlso tempRefContCode.m_ctxt_cont.Contains(errIndxText) Then
                                    error_col_data.LawData = tempRefContCode
                                    Dim omitIndex = New IndexData
                                    omitIndex.idxType = errIndxType
                                    omitIndex.idxno = errNum
                                    omitIndex.idxsubno = errSubNum
                                    omitIdxList.Add(omitIndex)
                                End If
                            Next
                        Next
                    End If
                End If

                ' A part is recorded only when at least one candidate symbol was found in a
                ' reference content.
                If omitIdxList.Count > 0 Then
                    Dim omitPartAndData = New OmitPartAndData
                    omitPartAndData.errorLawPart = error_col_data.LawData
                    omitPartAndData.indexNoList = omitIdxList
                    ContentsErrorList.Add(omitPartAndData)
                End If
            Next
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        ' Thread interruptions are swallowed above, so this result counts whatever was collected
        ' before one occurred.
        If Not (ContentsErrorList.Count <= 0) Then
            Return True
        End If

        Return False
    End Function

    '목차에서의 조문 생략 에러를 수정한다.
    Public Sub reformContents()
        ' Uses the list built by the last hasContentsError call, so that call has to come first.
        reformContents(ContentsErrorList)
    End Sub

    '목차에서의 조문 생략 에러를 수정한다.
    '문자열에서 해주지 않고, 한/글에서 직접 수정....
    '인자로 넘긴 ContentsErrorList리스트도 변경이 되지만, 
    ' 이후, 전역변수 inHwpData에도 변경된 데이터가 반영된다. (목차 Reform후 따로 GetData로..)
    Public Sub reformContents(ByRef ContentsErrorList As List(Of OmitPartAndData))
        Dim hwpEditInstance = New LEHwpEdit()
        Try
            '빈항목을 삽입할 위치를 찾아서... 빈항목 기호를 삽입한다.
            Dim stdIdxSymbol As String = ""
            hwpEditInstance.UtilHwp.SetData(inHwpData, False)

            ' Entries run from last to first. If the list is in document order, paragraphs added
            ' for one entry lie after the stored positions of the entries still to be handled.
            For epartIdx As Integer = ContentsErrorList.Count - 1 To 0 Step -1
                Dim omitPartItem = ContentsErrorList(epartIdx)
                '빈 조문의 색인 갯수만큼...
                For Each refIdx In omitPartItem.indexNoList
                    ' Every index restarts from the stored position of the error part: one
                    ' paragraph before m_pos_para, then back one more paragraph and to its start,
                    ' before searching downward for the standard symbol.
                    hwpEditInstance.UtilHwp.SetPos(omitPartItem.errorLawPart.m_pos_list, omitPartItem.errorLawPart.m_pos_para - 1, omitPartItem.errorLawPart.m_pos_posi)

                    stdIdxSymbol = IndexParser.getIndexStandardSymbol(refIdx.idxType, refIdx.idxno, refIdx.idxsubno)
                    hwpEditInstance.UtilHwp.MovePrevPara()
                    hwpEditInstance.UtilHwp.MoveParaBegin()
                    If hwpEditInstance.UtilHwp.findText(stdIdxSymbol, UtilHwpCtrl.SEARCH_DIRECTION.down) Then
                        hwpEditInstance.UtilHwp.Cancel()
                        ' A hit in a paragraph before the entry's own is treated as the wrong
                        ' occurrence. The search is redone from the position that
                        ' findIndexPosition returns; a placeholder not found again is skipped,
                        ' and the ones already inserted are still written back.
                        If hwpEditInstance.UtilHwp.GetPara() < omitPartItem.errorLawPart.m_pos_para - 1 Then
                            Dim cmp_pos_para As Integer
                            Dim cmp_pos_posi As Integer
                            If Not HwpPositionController.findIndexPosition(hwpEditInstance, omitPartItem.errorLawPart, _
                                                                           0, cmp_pos_para, cmp_pos_posi, 0, True, True) Then
                                Continue For
                            End If
                            If cmp_pos_para > 0 Then
                                hwpEditInstance.UtilHwp.SetPos(0, cmp_pos_para - 1, 0)
                            End If
                            If Not hwpEditInstance.UtilHwp.findText(stdIdxSymbol, UtilHwpCtrl.SEARCH_DIRECTION.down) Then
                                Continue For
                            End If
                        End If
                        ' Clears the found selection, then steps left once per symbol character,
                        ' so the caret sits before the symbol's first character.
                        hwpEditInstance.UtilHwp.Cancel()
                        For i = 0 To stdIdxSymbol.Length - 1
                            hwpEditInstance.UtilHwp.MoveLeft()
                        Next

                        ' Breaking the paragraph here moves the symbol and the text after it into
                        ' a new paragraph, and the indent text from ITEM_TYPE_INDT_TEXT is written
                        ' at that paragraph's start.
                        hwpEditInstance.UtilHwp.InsertText(vbCrLf)
                        hwpEditInstance.UtilHwp.InsertText(IndexParser.ITEM_TYPE_INDT_TEXT(refIdx.idxType, 0))
                    End If
                Next
            Next
            ' The edited data is written back once, after all entries, so an exception before this
            ' point leaves inHwpData unchanged.
            inHwpData = hwpEditInstance.UtilHwp.GetData(False)
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            hwpEditInstance.Dispose()
        End Try
    End Sub
End Class
