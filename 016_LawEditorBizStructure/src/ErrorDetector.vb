' Finds numbering errors among the law parts of a revision document and shows them in the view's
' styling error list. detect or getErrorList chooses the part list to check. collectIndex walks
' that list level by level: it keys each part with getNodeDesc, compares each numbered part with
' its predecessor from findPreviousPart, and recurses into children. Every finding passes through
' addErrorData, which drops repeats and writes the message into the shared errorDataList.
' decriptErrorDesc and ErrorAlert then read that list, so one of the two entry methods must run
' first; MainLawData, LawWorkDetType, revisionType and viewType carry per-run state between these
' calls.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.[Structure].View

Public Class ErrorDetector

    ''' <summary>
    ''' Set by detect and read by decriptErrorDesc to clear and refill the styling rows.
    ''' getErrorList does not set it, so decriptErrorDesc needs an earlier detect call.
    ''' </summary>
    Private MainLawData As LawViewMainLawData
    ''' <summary>
    ''' Work type of the current run. addErrorData writes it onto every stored error, replacing
    ''' whatever WorkDocumentDetType the individual check had set.
    ''' </summary>
    Private LawWorkDetType As LawWorkDetType
    ''' <summary>
    ''' Result list of the last run. detect and getErrorList replace it with a new list before
    ''' checking, addErrorData appends to it, and ErrorAlert and decriptErrorDesc read it; before
    ''' the first run it is Nothing.
    ''' </summary>
    Public errorDataList As List(Of ErrorCollectData)

    '************************************************************************************************
    ' 개정문 내의 에러 사항 검색
    '
    ' LawPart List를 조사하면서
    '   - 숫자 틀린 것(두번째가 아닌 첫번째부터 1-x 가 시작하는지?)
    '   - 가지번호가 있지만 일반(기존)개정인지?
    '   - 중복되는 번호가 있는지?
    '
    ' @param  MainLawData 에러사항을 추가할 화면 Wizard.
    ' @throws Exception 수행 중 에러 발생시.
    '
    '************************************************************************************************
    Private revisionType As LawRevType
    ''' <summary>
    ''' View type of the list being checked; collectIndex stores it and addErrorData copies it into
    ''' each error. The revisionType field declared just above decides which revision-specific
    ''' checks collectIndex and ADcollect run.
    ''' </summary>
    Private viewType As LawViewType

    ''' <summary>
    ''' inLawWorkDetType picks the part list: AUTO becomes ALL for non-normal revisions and
    ''' OriginalJoMun otherwise, and an explicit ModifiedJoMun checks the modified body.
    ''' viewOnErrorList controls whether the view's styling rows are cleared and refilled after the
    ''' check; with False the results stay only in errorDataList.
    ''' </summary>
    Public Sub detect(ByVal revCoreData As RevCoreData,
                      ByVal MainLawData As LawViewMainLawData,
                      Optional ByVal openMessageBox As Boolean = False,
                      Optional ByVal inLawWorkDetType As LawWorkDetType = LawWorkDetType.AUTO,
                      Optional viewOnErrorList As Boolean = True)

        ' Thread interrupt and abort exceptions end the method quietly, leaving whatever
        ' errorDataList holds so far; any other exception is rethrown to the caller.
        Try
            ' Starts empty, so an addendum view without documents hands collectIndex an empty list
            ' and records no errors.
            Dim pLawList As List(Of LawPart) = New List(Of LawPart)
            ' A new list per run, so errors from an earlier call are neither kept nor merged.
            Me.errorDataList = New List(Of ErrorCollectData)

            Me.MainLawData = MainLawData
            ' collectIndex reads revisionType: the sub-number gap check runs only for NORMAL_REV,
            ' while the sub-number, delete and intent checks run only for other revision types.
            ' The addendum branch below overrides this value.
            Me.revisionType = revCoreData.m_rev_type

            Dim daimyun_prefix = ""
            ' For these two revision types the old styling rows are removed and the method returns
            ' with errorDataList empty, even when viewOnErrorList is False.
            If ((revCoreData.m_rev_type = LawRevType.ASSEMBLY) Or (revCoreData.m_rev_type = LawRevType.REPEALED)) Then
                '이송/폐지인 경우 오류 체크 제외
                MainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.MODIFIED, ErrorType.STYLING)

                Exit Sub
            Else
                ' Example: a non-normal revision called with AUTO becomes ALL. In the BODY view,
                ' ALL matches neither body branch below, so the method exits without checking; in
                ' the AD view the check still runs and ALL only tags the errors.
                If (inLawWorkDetType = LawWorkDetType.AUTO) And revCoreData.m_rev_type <> LawRevType.NORMAL_REV Then
                    inLawWorkDetType = LawWorkDetType.ALL
                End If
            End If
            '--------------------------------------------------------------------------------------------
            ' 대표부칙이 한개인 경우만 존재하므로...revCoreData.m_ad_docs 의 마지막 개체 리스트를 불러와서 체크.
            '--------------------------------------------------------------------------------------------
            If revCoreData.m_view_type = LawViewType.AD Then
                ' Only the last document in m_ad_docs is checked; when there is none, pLawList
                ' stays empty.
                If revCoreData.m_ad_docs.Count > 0 Then
                    pLawList = revCoreData.m_ad_docs(revCoreData.m_ad_docs.Count - 1).RevLawPartList
                End If
                ' Forcing ASSEMBLY for addenda turns off the NORMAL_REV-only sub-number gap check
                ' and turns on the sub-number, delete and intent checks in collectIndex.
                revisionType = LawRevType.ASSEMBLY
                daimyun_prefix = "부칙"
            Else
                ' Apart from the addendum view, only the BODY view with body context data is
                ' checked; anything else returns with an empty list and leaves the view untouched.
                If revCoreData.m_view_type <> LawViewType.BODY OrElse revCoreData Is Nothing OrElse revCoreData.m_body_ctxt_data Is Nothing Then Exit Sub
            End If

            ' AUTO can reach this point only for a NORMAL_REV document, because other revision
            ' types were turned into ALL above. Automatic runs therefore check the original
            ' articles.
            If inLawWorkDetType = LawWorkDetType.AUTO Then
                Me.LawWorkDetType = LawWorkDetType.OriginalJoMun
            Else
                Me.LawWorkDetType = inLawWorkDetType
            End If


            If revCoreData.m_view_type = LawViewType.BODY Then

                If Me.LawWorkDetType = LawWorkDetType.OriginalJoMun Then
                    ' Without an original part the method exits before touching the view, so the
                    ' previous styling rows remain.
                    If revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then Exit Sub

                    pLawList = revCoreData.m_body_ctxt_data.OriginalPart.PartLawList
                    daimyun_prefix = "현행조문"
                ElseIf Me.LawWorkDetType = LawWorkDetType.ModifiedJoMun Then
                    If revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then Exit Sub

                    ' Checks the modified body. The loop below first gives its parts the diff
                    ' properties from the revision commands, so the intent check in collectIndex
                    ' can see them.
                    pLawList = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

                    '--------------------------------------------------------------------------------------
                    ' 수정본문리스트에 수정된 내용을 추가하여 diff_prop_list 설정
                    '--------------------------------------------------------------------------------------
                    If Not revCoreData.m_body_ctxt_data.m_rev_grp_list Is Nothing AndAlso revCoreData.m_body_ctxt_data.m_rev_grp_list.Count > 0 Then
                        ' Walks every revised part of every revision command in every group and
                        ' looks up the modified part with the same full index description.
                        For Each revGrp As RevCommandGroup In revCoreData.m_body_ctxt_data.m_rev_grp_list
                            For Each rev_comm_part As RevCommandPart In revGrp.m_revl_indi_list

                                For Each revvPart As LawPart In rev_comm_part.m_revv_law_list

                                    ' Find scans only the top-level parts of the modified list and
                                    ' returns the first whose full index description string equals
                                    ' that of the revised part; nested parts are never matched.
                                    Dim modifiedPartLaw = pLawList.Find(Function(modifiedPart As LawPart) IndexParser.getFullIndexDesc(modifiedPart, False).Equals(IndexParser.getFullIndexDesc(revvPart, False)))
                                    ' A part keeps its own diff properties when it is not found,
                                    ' has no m_indx_else, or has an m_indx_else that reads "삭제"
                                    ' once blanks are removed.
                                    If Not modifiedPartLaw Is Nothing AndAlso Not modifiedPartLaw.m_indx_else Is Nothing AndAlso Not UtilString.removeBlank(modifiedPartLaw.m_indx_else).Equals("삭제") Then
                                        modifiedPartLaw.m_diff_prop_list = revvPart.m_diff_prop_list
                                    End If
                                Next
                            Next
                        Next
                    End If

                    daimyun_prefix = "개정조문"
                Else
                    ' 전체조문 혹은 에러체크의 경우 스킵.
                    Exit Sub
                End If
            End If

            ' Collects the parts that collectIndex starts from: parts without a parent and parts
            ' whose type compares at or below JO. Deeper parts are still reached, because
            ' collectIndex recurses into each part's children.
            Dim pRevisionLawPartList As List(Of LawPart) = New List(Of LawPart)
            If pLawList.Count > 0 Then
                For cntLaw As Integer = 0 To pLawList.Count - 1
                    If pLawList(cntLaw).m_pppp_lawi Is Nothing OrElse (pLawList(cntLaw).m_indx_type <= LawPartType.JO) Then
                        pRevisionLawPartList.Add(pLawList(cntLaw))
                    End If
                Next
            End If


            ' Fills errorDataList; this must finish before the list is reported below.
            Me.collectIndex(pRevisionLawPartList, revCoreData.m_view_type)

            ' With viewOnErrorList False the results are kept only in errorDataList for the
            ' caller.
            If viewOnErrorList Then
                ' Old rows are cleared first, so a run with no errors leaves an empty list in the
                ' view. decriptErrorDesc clears once more before it adds rows.
                MainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.MODIFIED, ErrorType.STYLING)

                If Me.errorDataList.Count > 0 Then
                    ' The log header carries the document name and the number of stored errors;
                    ' decriptErrorDesc then writes one log line per error.
                    UtilLog.DateLog("[" & revCoreData.m_doc_name & " 스타일링 에러 : " & errorDataList.Count & "건] " & "----------")

                    ' Pushes every stored error into the view and logs it; this relies on
                    ' MainLawData having been set at the start of this method.
                    Me.decriptErrorDesc()

                    UtilLog.DateLog("------------------------------------------")
                Else
                    UtilLog.DateLog("[" & revCoreData.m_doc_name & " 스타일링 에러 없음]")
                End If
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "에러목록 반환"
    ''' <summary>
    ''' Runs the same checks as detect without changing the view and returns errorDataList. The
    ''' differences: only ASSEMBLY is skipped, the addendum view reads the modified body part
    ''' instead of m_ad_docs, no diff properties are copied, and the whole part list is passed
    ''' without filtering. revisionType is set only on the addendum path, so a body run uses the
    ''' value the previous run left in the field.
    ''' </summary>
    Public Function getErrorList(ByVal revCoreData As RevCoreData, Optional ByVal inLawWorkDetType As LawWorkDetType = LawWorkDetType.ModifiedJoMun) As List(Of ErrorCollectData)
        Dim pLawList As List(Of LawPart) = Nothing
        Try
            Me.errorDataList = New List(Of ErrorCollectData)

            Dim daimyun_prefix = ""

            ' Used as given. Unlike detect, AUTO is not resolved here, so AUTO falls into the skip
            ' branch in the body view and returns an empty list.
            Me.LawWorkDetType = inLawWorkDetType


            ' Returns the new empty list. REPEALED documents are still checked here, unlike in
            ' detect.
            If revCoreData.m_rev_type = LawRevType.ASSEMBLY Then
                Return Me.errorDataList

            ElseIf revCoreData.m_view_type = LawViewType.AD Then
                ' In the addendum view the modified body part is checked, not the last addendum
                ' document that detect uses.
                pLawList = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList


                Me.revisionType = LawRevType.ASSEMBLY
                daimyun_prefix = "부칙"
            Else
                If revCoreData.m_view_type <> LawViewType.BODY OrElse revCoreData Is Nothing OrElse revCoreData.m_body_ctxt_data Is Nothing Then
                    Return Me.errorDataList
                End If
            End If

            If revCoreData.m_view_type = LawViewType.BODY Then

                ' A missing original or modified part returns the empty list instead of throwing.
                If Me.LawWorkDetType = LawWorkDetType.OriginalJoMun Then
                    If revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then Return Me.errorDataList

                    pLawList = revCoreData.m_body_ctxt_data.OriginalPart.PartLawList
                ElseIf Me.LawWorkDetType = LawWorkDetType.ModifiedJoMun Then
                    If revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then Return Me.errorDataList

                    pLawList = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

                Else
                    ' 전체조문 혹은 에러체크의 경우 스킵.
                    Return Me.errorDataList

                End If

            End If

            ' The full list goes to collectIndex, whereas detect passes only parts without a
            ' parent or with types at or below JO at the top level.
            Me.collectIndex(pLawList, revCoreData.m_view_type)

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        ' Returns the field itself. A later detect or getErrorList call assigns a new list to the
        ' field, so the list already returned is left as it was.
        Return Me.errorDataList
    End Function
#End Region

#Region "오류알림"
    ''' <summary>
    ''' Shows all stored errors in one message box, one line per error: the index description
    ''' followed by the error text. errorDataList must first have been created by detect or
    ''' getErrorList.
    ''' </summary>
    Public Sub ErrorAlert()
        Dim msg As String = ""

        If errorDataList.Count > 0 Then
            msg = "스타일링 중 오류가 발생하였습니다. 오류사항을 수정한 후 스타일링 버튼을 클릭하세요." & vbNewLine

            For Each errData As ErrorCollectData In errorDataList
                ' errorIndexDesc and errorDesc are joined with no separator between them.
                msg = msg & " - " & errData.errorIndexDesc + errData.errorDesc & vbNewLine
            Next
        Else
            msg = "스타일링 오류가 없습니다."
        End If

        ' Shown modally, so the calling thread waits until the user closes the box.
        MessageBox.Show(msg, "법령안편집기")
    End Sub

    ''' <summary>
    ''' Reports the list of the last run.
    ''' </summary>
    Public Sub decriptErrorDesc()
        decriptErrorDesc(errorDataList)
    End Sub
    ''' <summary>
    ''' Replaces the view's styling rows with one row per error, numbered from 1 in list order. Each
    ''' row's text is the error description prefixed by a bracketed location. Every error must carry
    ''' a LawData, because its paragraph position is read for the row.
    ''' </summary>
    Public Sub decriptErrorDesc(ByVal errorDataList As List(Of ErrorCollectData))
        Dim tmpStr As String
        Dim tmpStr2 As String = ""

        tmpStr = ""

        ' Clearing first keeps rows from earlier runs out of this list.
        MainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.MODIFIED, ErrorType.STYLING)

        For cntError As Integer = 0 To errorDataList.Count - 1
            Dim errorData As ErrorCollectData = DirectCast(errorDataList(cntError), ErrorCollectData)
            ' The default location is the parent index description, or 본문 when getParentIndexDesc
            ' finds none.
            Dim errorDetailDesc As String = Me.getParentIndexDesc(errorData.LawData)
            Dim tmpIndxDesc As String = ""
            tmpIndxDesc = "[" & errorDetailDesc & "] " & errorData.errorDesc

            ' The bracket is recomputed for errors tied to a part, except division and
            ' HAS_MONO_CHILD. A top-level part whose type lies after JO up to SSMO and carries an
            ' upper cell index uses that index; every other part uses its parent description.
            If Not errorData.LawData Is Nothing And Not errorData.errorType = IndexErrorType.division And Not errorData.errorType = IndexErrorType.HAS_MONO_CHILD Then
                If errorData.LawData.m_pppp_lawi Is Nothing AndAlso (errorData.LawData.m_indx_type > LawPartType.JO) AndAlso (errorData.LawData.m_indx_type <= LawPartType.SSMO) AndAlso Not errorData.LawData.m_cell_uppr_indx Is Nothing AndAlso errorData.LawData.m_cell_uppr_indx.Trim().Length > 0 Then
                    tmpStr2 = errorData.LawData.m_cell_uppr_indx
                Else
                    tmpStr2 = Me.getParentIndexDesc(errorData.LawData)
                End If

                ' Removes every occurrence of the bracket text from the description so the
                ' location is not shown twice; when the bracket text does not appear, the
                ' description is used unchanged.
                tmpStr = Replace(errorData.errorDesc, tmpStr2, "")
                tmpIndxDesc = "[" & tmpStr2 & "] " & tmpStr
            End If

            ' The row number is cntError + 1. The symbol column shows the index symbol of the
            ' part, which is empty when its symbol is not printed.
            MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.STYLING, _
                                                            cntError + 1, _
                                                            errorData.errorTypedesc, _
                                                            Me.getIndexSymbolDesc(errorData.LawData, True), _
                                                            tmpIndxDesc, _
                                                            errorData.LawData.m_pos_para, _
                                                            errorData.WorkDocumentDetType, _
                                                            False, _
                                                            "")

            ' Logs the description without the bracket.
            UtilLog.DateLog("   - " & errorData.errorDesc)
        Next

    End Sub
#End Region

    '****************************************************************
    '   계층에 따른 지정된 조문이하의 조문에 대하여 목록화
    '****************************************************************
    Public Sub collectIndex(ByVal pLawList As List(Of LawPart), ByVal viewType As LawViewType)

        ' Checks one sibling list in two passes. The first pass builds one key per part and gives
        ' in-cell parts (types from PY up to but not including JO) the joined index of the in-cell
        ' parts above them. The second pass compares each numbered part with its neighbours and
        ' recurses into its children. Each recursion builds its own key list, so duplicate and gap
        ' lookups only see keys of the same level.
        Try
            ' Stored for addErrorData; recursive calls receive the same value.
            Me.viewType = viewType
            Dim prevLaw As LawPart = Nothing
            ' Shared across iterations. Each finding replaces it with a new object, and the
            ' duplicate scan in the second pass compares against the object it last held, which
            ' may come from an earlier part.
            Dim errorData As ErrorCollectData = New ErrorCollectData()
            ' Holds the key of the part being checked once the second pass has swapped it out of
            ' indxKeyList; before that swap in each iteration, it still holds the previous checked
            ' part's key.
            Dim prevIndxKey As String = ""
            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

            '******** 사용될 변수 선언은 사용될 루틴에 가장 가깝도록 할것 *************
            Dim indxKeyList As List(Of String) = New List(Of String)()
            ' Stack of in-cell parts met so far at this level, ordered from higher to lower rank;
            ' it supplies the upper cell index of each new in-cell part.
            Dim punkt_list As List(Of LawPart) = New List(Of LawPart)
            '*******************************************************************

            For cnt As Integer = 0 To pLawList.Count - 1
                Dim pLaw As LawPart = pLawList(cnt)

                ' Only numbered index parts enter the stack.
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_item_mno > 0 Then
                    ' Punkt(번호기술? 링크문제?)로 인하여 중간번호 건너띄어진 경우 대한 연산
                    If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso (pLaw.m_indx_type < LawPartType.JO) AndAlso (pLaw.m_indx_type >= LawPartType.PY) Then
                        ' With an empty stack, the first in-cell part of the level gets no upper
                        ' index and is only pushed.
                        If punkt_list.Count > 0 Then

                            Dim beforeCellUpperIndx As String = ""
                            Dim beforeCellUpperLawIndex As LawPart = Nothing
                            ' -1 means no entry of equal or lower rank was found, so nothing is
                            ' removed from the stack.
                            Dim nfoundstartIndex As Integer = -1

                            ' Example: the stack is [A, B], A's type is lower than the current
                            ' part's, and B's type equals it. A's index description is appended,
                            ' and B stops the walk at position 1. B is removed, the current part
                            ' takes A's description and A as its upper part, and the stack becomes
                            ' [A, current].
                            For punktCnt As Integer = 0 To punkt_list.Count - 1

                                Dim bPunkt As LawPart = punkt_list(punktCnt)
                                ' 상위계층번호가 현재번호의 계층번호와 동일해지면, 
                                ' 상위계층번호를 구하기 위하여 검색을 중단함.
                                ' 이후 온전한 상위계층번호를 기존 punkt 번호에 복사하여 준다
                                ' 계층번호에 따라 punkt_list 를 삭제
                                If bPunkt.m_indx_type >= pLaw.m_indx_type Then
                                    nfoundstartIndex = punktCnt

                                    Exit For
                                Else
                                    ' Descriptions are joined from the bottom of the stack up, so
                                    ' the upper index reads from the highest rank down to the one
                                    ' just above the current part.
                                    beforeCellUpperIndx = beforeCellUpperIndx & IndexParser.getLawIndexDesc(bPunkt, False, False)
                                    beforeCellUpperLawIndex = bPunkt
                                End If

                            Next

                            ' Removing from the end down to the found position keeps the earlier
                            ' positions valid during RemoveAt.
                            If nfoundstartIndex >= 0 Then
                                For cntRemove As Integer = punkt_list.Count - 1 To nfoundstartIndex Step -1
                                    punkt_list.RemoveAt(cntRemove)
                                Next

                            End If


                            ' Overwritten only when some higher entry existed; otherwise the part
                            ' keeps any upper index it already had.
                            If beforeCellUpperIndx.Trim.Length > 0 Then
                                pLaw.m_cell_uppr_indx = beforeCellUpperIndx
                                pLaw.m_cell_uppr_lawi = beforeCellUpperLawIndex
                            End If

                        End If

                        ' Pushed after trimming, so the stack stays ordered by rank.
                        punkt_list.Add(pLaw)

                    End If

                End If

                ' A part that exists only as a REVISION diff and not in the original gets an
                ' empty key. It is never found as an existing number by the gap and duplicate
                ' lookups, and indxKeyList keeps one entry for each part of pLawList.
                If DiffUtils.hasDiffType(pLaw, LawRevPartType.REVISION, LawRevPartArea.ALL, Nothing) AndAlso pLaw.m_is_exist_ori = False Then
                    indxKeyList.Add("")
                Else

                    ' getNodeDesc reads m_cell_uppr_indx, so the key must be built after the upper
                    ' index is set in the same iteration. Parts with the same number and type
                    ' under different cell indexes therefore get different keys.
                    indxKeyList.Add(Me.getNodeDesc(pLaw))
                End If


            Next

            ' Second pass: each part is checked against the keys of its siblings, and then a
            ' recursive call checks its children.
            For cnt As Integer = 0 To pLawList.Count - 1
                Dim pLaw As LawPart = pLawList(cnt)
                'grand 링크 부모 항목찾기
                Dim parentPplaw As List(Of LawPart) = New List(Of LawPart)
                LawUtil.getAllLowLawPart(pLaw, parentPplaw)
                ' Ancestors that getParentAllRevision reports as FORMER_AD or TRASH; the checks
                ' below treat any non-Nothing result as the part lying inside such a revised part.
                Dim p_parent_trash As LawPart = pLaw.getParentAllRevision(LawRevPartType.FORMER_AD)
                Dim parentTrash As LawPart = pLaw.getParentAllRevision(LawRevPartType.TRASH)

                ' Only index parts of types PY through SSMO are checked; other parts go straight
                ' to the recursion into their children.
                If indxKeyList.Count > cnt AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_indx_type >= LawPartType.PY AndAlso pLaw.m_indx_type <= LawPartType.SSMO Then
                    '---------------------------------------------------------------
                    ' 전문개정이 되었을 때(소속되어 있을 때), 해당 항목에 대하여 
                    ' - 다음번에 전문개정, 신설 이 없어야 함
                    ' 신설개정이 되었을(소속되어 있을 때, 해당 항목에 대하여
                    ' - 다음번에 전문개정, 신설 이 없어야 함
                    '---------------------------------------------------------------
                    If Not p_parent_trash Is Nothing OrElse Not parentTrash Is Nothing OrElse DiffUtils.hasDiffType(pLaw, LawRevPartType.TRASH, LawRevPartArea.ALL, Nothing) Then
                        '전문개정이거나 신설개정이면...
                        Dim mainIndxDescOfBaseOrigin = ""
                        Dim subIndxDescOfBaseOrigin = ""
                        Dim errorTargetParentDesc = ""

                        ' The three branches below are tried in order. Only a matching branch
                        ' creates a new error object and sets mainIndxDescOfBaseOrigin; when none
                        ' matches, nothing is recorded for this part here.
                        errorData.errorType = IndexErrorType.division
                        ' A sub-number inside a FORMER_AD or TRASH ancestor. The part's own TRASH
                        ' diff alone does not select this branch.
                        If pLaw.m_item_sno > 0 AndAlso (Not p_parent_trash Is Nothing OrElse Not parentTrash Is Nothing) Then
                            mainIndxDescOfBaseOrigin = "가지번호가"
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.HAS_SUB_NO
                            errorData.LawData = pLaw

                        ElseIf UserIntentController.hasDeleteIntent(pLaw.m_indx_else) Then
                            ' Reached when UserIntentController judges that the part's m_indx_else
                            ' carries a delete intent.
                            mainIndxDescOfBaseOrigin = "삭제가"
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.DELETED
                            errorData.LawData = pLaw

                        ElseIf pLaw.m_pppp_lawi IsNot Nothing _
                            AndAlso pLaw.m_pppp_lawi.m_child_list IsNot Nothing _
                            AndAlso pLaw.m_pppp_lawi.m_child_list.Count = 1 _
                            AndAlso pLaw.m_pppp_lawi.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                            AndAlso pLaw.m_pppp_lawi.m_child_list(0).m_is_indx_symb_prn Then

                            '하위번호만 있을 경우 파트 번호를 생략할 수 없음
                            errorData = New ErrorCollectData()
                            ' Reached when the parent has exactly one child and that child is an
                            ' index part with a printed symbol.
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.HAS_MONO_CHILD
                            errorData.LawData = pLaw
                            mainIndxDescOfBaseOrigin = "하위 내용 기술오류"
                        End If

                        If mainIndxDescOfBaseOrigin.Length > 0 Then
                            ' The revision kind in the message follows the first match: a
                            ' FORMER_AD ancestor gives 전문개정, and a TRASH ancestor or the part's
                            ' own TRASH diff gives 신설. In the own-TRASH case the named target is
                            ' the parent when there is one, otherwise the part itself.
                            If Not p_parent_trash Is Nothing Then
                                errorData.errorTypedesc = "전문개정"
                                errorTargetParentDesc = Me.getIndexSymbolDesc(p_parent_trash, False)

                            ElseIf Not parentTrash Is Nothing Then
                                errorData.errorTypedesc = "신설"
                                errorTargetParentDesc = Me.getIndexSymbolDesc(parentTrash, False)

                            ElseIf DiffUtils.hasDiffType(pLaw, LawRevPartType.TRASH, LawRevPartArea.ALL, Nothing) Then
                                errorData.errorTypedesc = "신설"
                                errorTargetParentDesc = Me.getIndexSymbolDesc(pLaw, False)

                                If Not pLaw.m_pppp_lawi Is Nothing Then
                                    errorTargetParentDesc = Me.getIndexSymbolDesc(pLaw.m_pppp_lawi, False)

                                End If

                            End If


                            ' Names the symbol to omit. When m_indx_symb is empty, the standard
                            ' symbol built from type, main number and sub-number is used.
                            If errorData.errorType = IndexErrorType.HAS_MONO_CHILD Then
                                Dim indexOmitedDesc As String = pLaw.m_indx_symb
                                If indexOmitedDesc Is Nothing OrElse indexOmitedDesc.Length = 0 Then
                                    indexOmitedDesc = IndexParser.getIndexStandardSymbol(pLaw.m_indx_type, pLaw.m_item_mno, pLaw.m_item_sno)
                                End If
                                subIndxDescOfBaseOrigin = String.Format(" 법령번호(""{0}"")를 생략하셔야 합니다.", indexOmitedDesc)
                            End If

                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.LawData = pLaw
                            ' prevIndxKey still holds the previous part's key here, so
                            ' addErrorData skips this error when a stored error already carries
                            ' that same non-empty key.
                            errorData.errorIndexKey = prevIndxKey
                            errorData.has_error = True

                            If errorData.errorType = IndexErrorType.HAS_MONO_CHILD Then
                                ' HAS_MONO_CHILD messages end with the omission hint; the others
                                ' name the revised target and what may not exist in it.
                                errorData.errorDesc = String.Format("{0}된 {1}에 하위 번호가 하나만 존재합니다.{2}", errorData.errorTypedesc, errorTargetParentDesc, subIndxDescOfBaseOrigin)
                            Else
                                errorData.errorDesc = String.Format("{0}된 {1}에 {2} 존재할 수 없습니다.", errorData.errorTypedesc, errorTargetParentDesc, mainIndxDescOfBaseOrigin)
                            End If
                            Me.addErrorData(errorData)
                        End If

                    Else
                        ' Outside revised parts, a parent whose only child is a printed index part
                        ' is still reported, and the message names the parent.
                        If pLaw.m_pppp_lawi IsNot Nothing _
                            AndAlso pLaw.m_pppp_lawi.m_child_list IsNot Nothing _
                            AndAlso pLaw.m_pppp_lawi.m_child_list.Count = 1 _
                            AndAlso pLaw.m_pppp_lawi.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                            AndAlso pLaw.m_pppp_lawi.m_child_list(0).m_is_indx_symb_prn Then
                            '--------------------------------------------
                            ' 부모(조)의 하위번호가 하나인경우
                            '--------------------------------------------
                            Dim parentIndxDesc As String = Me.getIndexSymbolDesc(pLaw.m_pppp_lawi, False)
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.HAS_MONO_CHILD
                            errorData.LawData = pLaw
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey
                            errorData.has_error = True
                            errorData.errorDesc = String.Format("{0}에 하위 번호가 하나만 존재합니다.", parentIndxDesc)
                            Me.addErrorData(errorData)
                        End If
                    End If

                    ' Swaps this part's key out of its slot, so Contains on indxKeyList only finds
                    ' other siblings with the same key. Example: at index 2, keys [k1, k2, k2]
                    ' become [k1, k2, ""]; k2 is still found, so the part is a duplicate. The slot
                    ' is restored at the end of the iteration.
                    prevIndxKey = indxKeyList(cnt)
                    indxKeyList(cnt) = ""


                    ' Nearest earlier and later part of the same type. The previous part drives
                    ' every gap, order and duplicate check below; the next part is used only to
                    ' tell a jump from a misplaced number.
                    Dim prevAdiIndx As LawPart = Me.findPreviousPart(pLawList, cnt, pLaw)
                    Dim nextLaw As LawPart = Me.findNextPart(pLawList, cnt, pLaw) '현재 단위에서 다음 번호

                    If pLaw.m_item_sno > 0 Then
                        ' Sub-number 1 is out of order because sub-numbers start at 2; the hint
                        ' shows the standard symbol for the same main number with sub-number 2.
                        If pLaw.m_item_sno = 1 Then
                            '-----------------------------------------------------------
                            ' 가지번호가 하나인 경우....위반<첫번째가지번호
                            '-----------------------------------------------------------
                            errorData = New ErrorCollectData()
                            errorData.errorType = IndexErrorType.INDEX_ORDER
                            errorData.LawData = pLaw
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            Dim typicalExampleDesc As String = ""
                            Dim typicalExampleInKorean As String = ""

                            typicalExampleDesc = IndexParser.getIndexStandardSymbol(pLaw.m_indx_type, pLaw.m_item_mno, 2)
                            typicalExampleInKorean = IndexParser.getAbbrIndexTypeDesc(pLaw, False)

                            errorData.AdditionalDesc = " (가지" & typicalExampleInKorean & "의 " & typicalExampleInKorean & "번호는 2번부터 시작하여야 합니다. 예) " & typicalExampleDesc & ")"
                            errorData.errorIndexKey = prevIndxKey
                            errorData.has_error = True
                            Me.addErrorData(errorData)

                        ElseIf pLaw.m_indx_type = LawPartType.HA OrElse pLaw.m_indx_type = LawPartType.MO OrElse pLaw.m_indx_type = LawPartType.SMO OrElse pLaw.m_indx_type = LawPartType.SSMO Then
                            '***************************************************************************
                            '개정된 조문 내의 가지번호 표기된 항 또는 호 (오류)
                            '***************************************************************************
                            Dim 목str_ As String = "목"
                            If pLaw.m_indx_type = LawPartType.HA Then
                                목str_ = "항"
                            End If
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ModifiedJoMun
                            errorData.errorType = IndexErrorType.disabledGanjiIndex
                            errorData.LawData = pLaw

                            errorData.errorTypedesc = "번호기술 오류"
                            errorData.errorDesc = String.Format("{0}에 가지번호를 기술할 수 없습니다.", 목str_)
                            errorData.has_error = True
                            Me.addErrorData(errorData)

                        ElseIf pLaw.m_next_lawi Is Nothing AndAlso cnt = pLawList.Count - 1 Then
                            If Not p_parent_trash Is Nothing OrElse Not parentTrash Is Nothing OrElse DiffUtils.hasDiffType(pLaw, LawRevPartType.FORMER_AD, LawRevPartArea.ALL, Nothing) OrElse DiffUtils.hasDiffType(pLaw, LawRevPartType.TRASH, LawRevPartArea.ALL, Nothing) Then
                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ModifiedJoMun
                                errorData.errorType = IndexErrorType.disabledGanjiIndex
                                errorData.LawData = pLaw

                                errorData.errorTypedesc = "번호기술 오류"
                                errorData.errorDesc = String.Format("번호의 마지막({0})에 가지번호를 기술할 수 없습니다.", IndexParser.getLawIndexDesc(pLaw, False, False))
                                errorData.has_error = True
                                Me.addErrorData(errorData)
                            End If

                        End If
                    End If

                    '---------------------------------------------------------------
                    ' 내용이 없는 번호
                    '---------------------------------------------------------------
                    If Not DiffUtils.hasDiffType(pLaw, LawRevPartType.REVISION) AndAlso pLaw.m_indx_type <> LawPartType.JO AndAlso pLaw.m_indx_type <> LawPartType.PART_CONT AndAlso pLaw IsNot Nothing Then
                        If pLaw.m_indx_else Is Nothing OrElse pLaw.m_indx_else.Trim().Length = 0 Then
                            If pLaw.m_child_list Is Nothing OrElse pLaw.m_child_list.Count = 0 Then
                                errorData = New ErrorCollectData()
                                Dim emptyLawPart As LawPart = pLaw
                                ' When HA item 1 under a parent has an empty m_ctxt_cont, the
                                ' error is recorded on the parent instead of the part.
                                If pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_indx_type = LawPartType.HA AndAlso pLaw.m_item_mno = 1 Then
                                    If pLaw.m_ctxt_cont Is Nothing OrElse pLaw.m_ctxt_cont.Trim().Length = 0 Then
                                        emptyLawPart = pLaw.m_pppp_lawi
                                    End If
                                End If
                                errorData.errorType = IndexErrorType.NO_CONTENTS
                                errorData.LawData = emptyLawPart
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = Me.getIndexSymbolDesc(emptyLawPart, True)
                                errorData.has_error = True
                                Me.addErrorData(errorData)
                            End If
                        End If
                    End If

                    ' With a previous part, the number is checked against it for duplicates,
                    ' sub-number gaps, main-number gaps and backward order.
                    If Not prevAdiIndx Is Nothing Then

                        ' Reported only when two conditions hold. First, another sibling has the
                        ' same non-empty key. Second, errorDataList already holds an entry
                        ' matching the last error object by error type, context type and parent
                        ' (or both without a parent). Index parts match on context type alone;
                        ' other parts also need equal type and numbers.
                        If prevIndxKey.Trim().Length > 0 AndAlso indxKeyList.Contains(prevIndxKey) Then
                            Dim isDuplicated As Boolean = False
                            For Each existData As ErrorCollectData In errorDataList
                                If existData.errorType = errorData.errorType AndAlso existData.LawData IsNot Nothing AndAlso errorData.LawData IsNot Nothing AndAlso existData.LawData.m_ctxt_type = errorData.LawData.m_ctxt_type Then
                                    If existData.LawData.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse (existData.LawData.m_indx_type = errorData.LawData.m_indx_type And existData.LawData.m_item_mno = errorData.LawData.m_item_mno And existData.LawData.m_item_sno = errorData.LawData.m_item_sno) Then
                                        If existData.LawData.m_pppp_lawi Is Nothing AndAlso errorData.LawData.m_pppp_lawi Is Nothing Then
                                            isDuplicated = True
                                            Exit For
                                        End If
                                        If existData.LawData.m_pppp_lawi IsNot Nothing AndAlso errorData.LawData.m_pppp_lawi IsNot Nothing AndAlso existData.LawData.m_pppp_lawi.Equals(errorData.LawData.m_pppp_lawi) Then
                                            isDuplicated = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                            If isDuplicated Then
                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                                errorData.errorType = IndexErrorType.DUPLICATED
                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                                errorData.has_error = True
                                Me.addErrorData(errorData)
                            End If
                        End If

                        ' Sub-number gap, checked only for NORMAL_REV. Example: previous main 3
                        ' with no sub-number and current main 3 sub 3: sub 3 is above 2 and above
                        ' 1, so sub-number 2 is checked. A previous main 3 sub 2 and current main
                        ' 3 sub 5 check sub-numbers 3 and 4.
                        If pLaw.m_item_mno = prevAdiIndx.m_item_mno _
                        And (prevAdiIndx.m_item_sno > 0 Or pLaw.m_item_sno > 2) _
                        And (pLaw.m_item_sno > (prevAdiIndx.m_item_sno + 1)) _
                        And revisionType = LawRevType.NORMAL_REV Then

                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

                            Dim strEmptyNum As String = ""
                            Dim intEmptyNo As Integer = 0
                            Dim leftEmptyList As List(Of Integer) = New List(Of Integer)()
                            ' When the previous part has no sub-number, counting starts after 1,
                            ' because the first sub-number is 2.
                            Dim beforeSubNo As Integer = 1
                            If prevAdiIndx.m_item_sno >= 2 Then
                                beforeSubNo = prevAdiIndx.m_item_sno
                            End If
                            ' Count of the numbers strictly between the starting sub-number and
                            ' the current one.
                            intEmptyNo = pLaw.m_item_sno - (beforeSubNo + 1)

                            For cntEmpty As Integer = 1 To intEmptyNo
                                ' Builds the key a sibling with that number would have under the
                                ' same parent and looks it up, so numbers that exist elsewhere at
                                ' this level are not reported.
                                If Not indxKeyList.Contains(Me.getNodeDesc(pLaw, prevAdiIndx.m_item_mno, beforeSubNo + cntEmpty)) Then
                                    leftEmptyList.Add(beforeSubNo + cntEmpty)
                                End If
                            Next

                            Me.removeMokSkipIndex(pLaw, leftEmptyList)

                            errorData.LawData = pLaw
                            ' Nothing missing means the current number is misplaced. One missing
                            ' number is named, two are joined with 및, and more are shown as a
                            ' range from the first to the last with 부터 and 까지.
                            If leftEmptyList.Count = 0 Then
                                strEmptyNum = Me.getIndexSymbolDesc(pLaw, True)
                                errorData.errorType = IndexErrorType.INDEX_ORDER
                                errorData.errorIndexDesc = strEmptyNum
                            Else
                                If leftEmptyList.Count = 1 Then
                                    strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftEmptyList(0))
                                ElseIf leftEmptyList.Count = 2 Then
                                    strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftEmptyList(0)) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, pLaw.m_item_mno, leftEmptyList(1))
                                ElseIf leftEmptyList.Count > 2 Then
                                    strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftEmptyList(0)) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, pLaw.m_item_mno, leftEmptyList(leftEmptyList.Count - 1)) & "까지"
                                End If

                                errorData.errorType = IndexErrorType.OMITTED
                                errorData.errorIndexDesc = strEmptyNum
                            End If

                            errorData.errorIndexKey = prevIndxKey
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If

                        ' Main-number jump, or the next main number appearing with a sub-number.
                        ' Example: previous 2 and current 5 check 3 and 4; previous 2 and current
                        ' main 3 sub 2 check 3, because main 3 itself must come first.
                        If (pLaw.m_item_mno > (prevAdiIndx.m_item_mno + 1)) Or
                           (pLaw.m_item_mno = (prevAdiIndx.m_item_mno + 1) And pLaw.m_item_sno > 0) Then

                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

                            Dim strMisNum As String = ""
                            Dim intMisNo As Integer = 0
                            Dim leftMisList As List(Of Integer) = New List(Of Integer)()

                            '----------------------------------------------------------------------------
                            ' 상위전체번호로 계산
                            '----------------------------------------------------------------------------
                            Dim isGanjiOrPrevious As Boolean = True

                            ' When the next part of the same type has a lower main number than the
                            ' current part, the current number is the misplaced one. Example: the
                            ' sequence 2, 5, 3 reports 5 as out of order instead of reporting 3
                            ' and 4 as missing.
                            If Not nextLaw Is Nothing AndAlso pLaw.m_indx_type = nextLaw.m_indx_type _
                                AndAlso nextLaw.m_indx_type = prevAdiIndx.m_indx_type _
                                AndAlso pLaw.m_item_mno > nextLaw.m_item_mno Then
                                isGanjiOrPrevious = False
                            End If

                            If isGanjiOrPrevious Then

                                If (pLaw.m_item_mno > (prevAdiIndx.m_item_mno + 1)) Then
                                    intMisNo = pLaw.m_item_mno - (prevAdiIndx.m_item_mno + 1)
                                End If

                                ' A sub-number adds the current main number itself to the
                                ' candidates. Example: previous 2 and current main 5 sub 2 check
                                ' 3, 4 and 5.
                                If pLaw.m_item_sno > 0 Then intMisNo = intMisNo + 1

                                For cntMis As Integer = 1 To intMisNo
                                    If Not indxKeyList.Contains(Me.getNodeDesc(pLaw, prevAdiIndx.m_item_mno + cntMis, 0)) Then
                                        leftMisList.Add(prevAdiIndx.m_item_mno + cntMis)
                                    End If
                                Next

                                Me.removeMokSkipIndex(pLaw, leftMisList)

                                errorData.LawData = pLaw
                                ' When every candidate exists as a key, nothing is recorded.
                                If leftMisList.Count > 0 Then
                                    If leftMisList.Count = 1 Then
                                        strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0)
                                    ElseIf leftMisList.Count = 2 Then
                                        strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, leftMisList(1), 0)
                                    ElseIf leftMisList.Count > 2 Then
                                        strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, leftMisList(leftMisList.Count - 1), 0) & "까지"
                                    End If

                                    errorData.errorType = IndexErrorType.OMITTED
                                    errorData.errorIndexDesc = strMisNum
                                    errorData.LawData = pLaw
                                    errorData.errorIndexKey = prevIndxKey

                                    Me.addErrorData(errorData)
                                End If
                            Else
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True)

                                errorData.LawData = pLaw
                                errorData.errorType = IndexErrorType.INDEX_ORDER
                                errorData.errorIndexDesc = strMisNum
                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = strMisNum
                                errorData.has_error = True
                                Me.addErrorData(errorData)
                            End If
                        Else
                            ' Otherwise, a lower main number, or the same main number with a lower
                            ' sub-number, is out of order.
                            If (prevAdiIndx.m_item_mno > pLaw.m_item_mno) Or _
                                      ((prevAdiIndx.m_item_mno = pLaw.m_item_mno) And (prevAdiIndx.m_item_sno > pLaw.m_item_sno)) Then

                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                                errorData.errorType = IndexErrorType.INDEX_ORDER
                                errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.has_error = True

                                Me.addErrorData(errorData)

                            Else
                                ' Numbers in regular order are still checked for a sibling with
                                ' the same key.
                                If indxKeyList.Contains(prevIndxKey) AndAlso prevIndxKey.Length > 0 Then
                                    errorData = New ErrorCollectData()
                                    errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                                    errorData.errorType = IndexErrorType.DUPLICATED
                                    errorData.LawData = pLaw
                                    errorData.errorIndexKey = prevIndxKey
                                    errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                                    errorData.has_error = True

                                    Me.addErrorData(errorData)
                                End If
                            End If
                        End If
                    Else
                        '----------------------------------------
                        'prevAdiIndx is nothing
                        '----------------------------------------
                        If pLaw.m_indx_type = LawPartType.HA AndAlso pLaw.m_item_mno = 1 AndAlso pLaw.m_item_sno = 0 AndAlso Not pLaw.m_is_indx_symb_prn AndAlso Not pLaw.m_ctxt_cont.Trim.StartsWith(PatternDefined.INDEX_GIHO_LIST_HANG(0)) _
                            AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_child_list.Count >= 2 AndAlso pLaw.m_pppp_lawi.m_child_list(1).m_indx_type <> LawPartType.PATREV Then
                            '조번호를 제외한 조문 내 첫번째 번호에는 번호표시가 있어야 한다.(단 조번호가 둘 이상일 경우는 대상에서 제외한다)
                            '두번째 번호가 인용표 또는 이미지인 경우는 제외한다.
                            If pLaw.m_pppp_lawi.m_child_list(1).m_ctxt_cont Is Nothing OrElse (pLaw.m_pppp_lawi.m_child_list(1).m_ctxt_type <> LawCommonCd.ContextType.ImageCode AndAlso pLaw.m_pppp_lawi.m_child_list(1).m_ctxt_type <> LawCommonCd.ContextType.TableCode AndAlso pLaw.m_pppp_lawi.m_child_list(1).m_ctxt_cont.Trim().IndexOf("<img") <> 0) Then
                                ' Reached for HA item 1 without a printed symbol whose content
                                ' does not start with the first HA symbol, when the parent has two
                                ' or more children and the second is not PATREV. No error is
                                ' recorded when the second child is an image, a table, or content
                                ' starting with <img; when its content is Nothing, the error is
                                ' recorded.
                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                                errorData.errorType = IndexErrorType.INDEX_PRINT
                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                                errorData.has_error = True
                                errorData.AdditionalDesc = "조문내 항이 두 개 이상 존재할 경우 제목 외의 부분에 항번호(①)를 기입하여야 합니다."
                                Me.addErrorData(errorData)
                            End If
                        End If

                        ' Without a previous part, main number 0 is out of order for every type
                        ' except HA.
                        If pLaw.m_indx_type <> LawPartType.HA And pLaw.m_item_mno = 0 Then
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.INDEX_ORDER
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If

                        '항번호에 대한 에러처리
                        If pLaw.m_item_mno > 1 Then
                            ' A first part numbered above 1 means the numbers from 1 up to one
                            ' below it are missing, unless its parent is a cell part. Example: a
                            ' first part numbered 3 checks 1 and 2 against the level's keys.
                            If pLaw.m_pppp_lawi Is Nothing OrElse pLaw.m_pppp_lawi.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

                                Dim strBeforeEmptyNum As String = ""
                                Dim intBeforeEmptyNo As Integer = 0
                                Dim leftBeforeEmptyList As List(Of Integer) = New List(Of Integer)()
                                intBeforeEmptyNo = pLaw.m_item_mno - 1

                                For cntEmpty As Integer = 1 To intBeforeEmptyNo
                                    If Not indxKeyList.Contains(Me.getNodeDesc(pLaw, cntEmpty, 0)) Then
                                        leftBeforeEmptyList.Add(cntEmpty)
                                    End If
                                Next

                                Me.removeMokSkipIndex(pLaw, leftBeforeEmptyList)
                                errorData.LawData = pLaw
                                Dim omited_desc = ""
                                ' When all candidates exist as keys, the part is reported as
                                ' misplaced rather than as missing its predecessors.
                                If leftBeforeEmptyList.Count = 0 Then
                                    strBeforeEmptyNum = Me.getIndexSymbolDesc(pLaw, True)
                                    errorData.errorType = IndexErrorType.INDEX_ORDER
                                Else
                                    If leftBeforeEmptyList.Count = 1 Then
                                        strBeforeEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftBeforeEmptyList(0), 0)
                                    ElseIf leftBeforeEmptyList.Count = 2 Then
                                        strBeforeEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftBeforeEmptyList(0), 0) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, leftBeforeEmptyList(1), 0)
                                    ElseIf leftBeforeEmptyList.Count > 2 Then
                                        strBeforeEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftBeforeEmptyList(0), 0) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, leftBeforeEmptyList(leftBeforeEmptyList.Count - 1), 0) & "까지"
                                    End If

                                    errorData.errorType = IndexErrorType.OMITTED
                                End If

                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = omited_desc & strBeforeEmptyNum
                                errorData.has_error = True
                                Me.addErrorData(errorData)

                            End If

                        End If


                        ' A first part with a sub-number of 2 or more is reported as missing its
                        ' main number; the description is cut before the first 의, so only the
                        ' main-number part is named.
                        If pLaw.m_item_sno > 1 Then
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.OMITTED
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey

                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            If errorData.errorIndexDesc.Contains("의") Then
                                errorData.errorIndexDesc = errorData.errorIndexDesc.Substring(0, errorData.errorIndexDesc.IndexOf("의"))
                            End If
                            errorData.AdditionalDesc = "(가지번호로 시작할 수 없습니다)"
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If

                        ' Duplicate check for a part that has no earlier part of its type at this
                        ' level.
                        If indxKeyList.Contains(prevIndxKey) AndAlso prevIndxKey.Length > 0 Then

                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.DUPLICATED
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If


                    End If

                    ' Revision types other than NORMAL_REV, including addenda forced to ASSEMBLY,
                    ' allow no sub-numbers inside FORMER_AD or TRASH ancestors, no 삭제 text and no
                    ' diff properties; each case found is recorded as its own error.
                    If Not revisionType = LawRevType.NORMAL_REV Then
                        If pLaw.m_item_sno > 0 Then

                            If Not p_parent_trash Is Nothing OrElse Not parentTrash Is Nothing Then
                                errorData = New ErrorCollectData()
                                errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                                errorData.errorType = IndexErrorType.HAS_SUB_NO
                                errorData.LawData = pLaw
                                errorData.errorIndexKey = prevIndxKey
                                errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                                errorData.has_error = True
                                Me.addErrorData(errorData)
                            End If
                        End If

                        ' Only the exact text 삭제, after trimming, counts here.
                        If Not pLaw.m_indx_else Is Nothing AndAlso pLaw.m_indx_else.Trim.Equals("삭제") Then
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.DELETED
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If

                        ' Diff properties on the part count as an intent error, including those
                        ' that detect copied from revision commands.
                        If Not pLaw.m_diff_prop_list Is Nothing AndAlso pLaw.m_diff_prop_list.Count > 0 Then
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.HAS_USER_INTENT
                            errorData.LawData = pLaw
                            errorData.errorIndexKey = prevIndxKey
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If
                    End If
                End If

                ' Children get their own key list and stack; viewType is passed unchanged.
                If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                    Me.collectIndex(pLaw.m_child_list, viewType)
                End If


                ' Restores the key blanked earlier, so later siblings still find this part in
                ' duplicate and gap lookups. For parts outside the type filter, the slot takes the
                ' last checked part's key instead.
                indxKeyList(cnt) = prevIndxKey

            Next

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes, in place, the numbers that fall in four ranges bounded by IndexParser.MOK_NO of the
    ''' listed letters. This happens only for MO, SMO and SSMO parts and only when the list holds 14
    ''' or more numbers; shorter lists and other types are left unchanged.
    ''' </summary>
    Public Sub removeMokSkipIndex(ByVal pLaw As LawPart, ByRef omitIndexList As List(Of Integer))
        '******************************************************************************************************
        ' 목 번호 중 건너뛰는 번호(갸~햐, 겨~혀, 교~효, 규~휴)는 누락 목록에서 제외
        '******************************************************************************************************
        If omitIndexList.Count >= 14 And (pLaw.m_indx_type = LawPartType.MO Or pLaw.m_indx_type = LawPartType.SMO Or pLaw.m_indx_type = LawPartType.SSMO) Then
            Dim 간, 햐, 겨, 혀, 교, 효, 규, 휴 As Integer
            간 = IndexParser.MOK_NO("갸")
            햐 = IndexParser.MOK_NO("햐")
            겨 = IndexParser.MOK_NO("겨")
            혀 = IndexParser.MOK_NO("혀")
            교 = IndexParser.MOK_NO("교")
            효 = IndexParser.MOK_NO("효")
            규 = IndexParser.MOK_NO("규")
            휴 = IndexParser.MOK_NO("휴")

            ' Runs backwards so that removing an entry does not shift the ones still to be
            ' visited; Remove deletes the first entry with that value.
            For cnt As Integer = omitIndexList.Count - 1 To 0 Step -1
                Dim mok_no_ As Integer = omitIndexList(cnt)

                If (mok_no_ >= 간 And mok_no_ <= 햐) Or (mok_no_ >= 겨 And mok_no_ <= 혀) Or (mok_no_ >= 교 And mok_no_ <= 효) Or (mok_no_ >= 규 And mok_no_ <= 휴) Then
                    omitIndexList.Remove(mok_no_)
                End If
            Next
            '****************************************************************************************************
        End If
    End Sub
    '****************************************************************
    '   부칙용 계층에 따른 번호목록화
    '****************************************************************
    Public Sub ADcollect(ByVal pLawList As List(Of LawPart))
        ' Addendum variant of collectIndex with the same two passes. Here every part gets a
        ' getNodeDesc key, and non-index parts are skipped before any check. A previous part with
        ' sub-number 1 is reported on the current part, and the empty-content check ignores
        ' children. Children are passed to collectIndex in the AD view, so only this top level
        ' follows these rules.
        Dim prevLaw As LawPart = Nothing
        ' viewType is not set in this method, so errors of this level carry whatever view type the
        ' field already holds.
        Dim errorData As ErrorCollectData = New ErrorCollectData()
        Dim prevIndxKey As String = ""
        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

        '******** 사용될 변수 선언은 사용될 루틴에 가장 가깝도록 할것 *************
        Dim indxDescList As List(Of String) = New List(Of String)()
        Dim punkt_list As List(Of LawPart) = New List(Of LawPart)()
        '*******************************************************************

        For Each pLaw As LawPart In pLawList

            ' Same upper-index stack as in collectIndex.
            If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_item_mno > 0 Then
                ' Punkt(번호기술? 링크문제?)로 인하여 중간번호 건너띄어진 경우 대한 연산
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso (pLaw.m_indx_type < LawPartType.JO) AndAlso (pLaw.m_indx_type >= LawPartType.PY) Then
                    If punkt_list.Count > 0 Then

                        Dim beforeCellUpperIndx As String = ""
                        Dim beforeCellUpperLawIndex As LawPart = Nothing
                        Dim nfoundstartIndex As Integer = -1

                        For punktCnt As Integer = 0 To punkt_list.Count - 1

                            Dim bPunkt As LawPart = punkt_list(punktCnt)
                            ' 상위계층번호가 현재번호의 계층번호와 동일해지면, 
                            ' 상위계층번호를 구하기 위하여 검색을 중단함.
                            ' 이후 온전한 상위계층번호를 기존 punkt 번호에 복사하여 준다
                            ' 계층번호에 따라 punkt_list 를 삭제
                            If bPunkt.m_indx_type >= pLaw.m_indx_type Then
                                nfoundstartIndex = punktCnt

                                Exit For
                            Else
                                beforeCellUpperIndx = beforeCellUpperIndx & IndexParser.getLawIndexDesc(bPunkt, False, False)
                                beforeCellUpperLawIndex = bPunkt
                            End If

                        Next

                        If nfoundstartIndex >= 0 Then
                            For cntRemove As Integer = punkt_list.Count - 1 To nfoundstartIndex Step -1
                                punkt_list.RemoveAt(cntRemove)
                            Next
                        End If

                        If beforeCellUpperIndx.Trim.Length > 0 Then
                            pLaw.m_cell_uppr_indx = beforeCellUpperIndx
                            pLaw.m_cell_uppr_lawi = beforeCellUpperLawIndex
                        End If

                    End If

                    punkt_list.Add(pLaw)
                End If
            End If

            ' Unlike collectIndex, parts with a REVISION diff that are new to the original still
            ' get a real key here.
            indxDescList.Add(Me.getNodeDesc(pLaw))

        Next


        For cnt As Integer = 0 To pLawList.Count - 1
            Dim pLaw As LawPart = pLawList(cnt)

            ' Non-index parts and parts without a key skip both the checks and the recursion into
            ' their children.
            If pLaw.m_ctxt_type <> LawCommonCd.ContextType.IndexCode Or indxDescList.Count <= cnt Then
                Continue For
            End If

            ' Same swap as in collectIndex: the slot is blanked during the checks so Contains
            ' finds only other siblings, and it is restored at the end.
            prevIndxKey = indxDescList(cnt)
            indxDescList(cnt) = ""

            If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then

                Dim prevAdiIndx As LawPart = Me.findPreviousPart(pLawList, cnt, pLaw)

                ' The condition is on the previous part having sub-number 1, yet the error is
                ' recorded on the current part, and only for NORMAL_REV.
                If Not prevAdiIndx Is Nothing AndAlso (prevAdiIndx.m_item_sno = 1) AndAlso revisionType = LawRevType.NORMAL_REV Then
                    errorData = New ErrorCollectData()
                    errorData.errorType = IndexErrorType.INDEX_ORDER
                    errorData.LawData = pLaw
                    errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                    Dim typicalExampleDesc As String = ""
                    Dim typicalExampleInKorean As String = ""
                    typicalExampleDesc = IndexParser.getIndexStandardSymbol(pLaw.m_indx_type, pLaw.m_item_mno, 2)
                    typicalExampleInKorean = IndexParser.getAbbrIndexTypeDesc(pLaw, False)
                    errorData.AdditionalDesc = " (가지" & typicalExampleInKorean & "의 " & typicalExampleInKorean & "번호는 2번부터 시작하여야 합니다. 예) " & typicalExampleDesc & ")"
                    errorData.has_error = True
                    Me.addErrorData(errorData)
                End If

                ' Checks for an empty m_indx_else only; unlike collectIndex, children are not
                ' considered.
                If Not (DiffUtils.hasDiffType(pLaw, LawRevPartType.REVISION) OrElse pLaw.m_indx_type = LawPartType.JO) And Not pLaw Is Nothing Then

                    If pLaw.m_indx_else Is Nothing OrElse pLaw.m_indx_else.Trim.Length = 0 Then
                        errorData = New ErrorCollectData()
                        errorData.errorType = IndexErrorType.NO_CONTENTS
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                End If

                If Not prevAdiIndx Is Nothing Then
                    ' prevIndxKey is never empty here, because getNodeDesc always writes the
                    ' context type and numbers of an index part.
                    If indxDescList.Contains(prevIndxKey) Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.DUPLICATED
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                    ' Sub-number gap, checked only after a previous part with a sub-number and
                    ' only for NORMAL_REV. Example: previous main 4 sub 2 and current main 4 sub 5
                    ' check sub-numbers 3 and 4.
                    If pLaw.m_item_mno = prevAdiIndx.m_item_mno _
                    And (prevAdiIndx.m_item_sno > 0) _
                    And (pLaw.m_item_sno > (prevAdiIndx.m_item_sno + 1)) _
                    And revisionType = LawRevType.NORMAL_REV Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK

                        Dim strMisNum As String = ""
                        Dim intMisNo As Integer = 0
                        Dim leftMisList As List(Of Integer) = New List(Of Integer)()
                        intMisNo = pLaw.m_item_sno - (prevAdiIndx.m_item_sno + 1)

                        For cntMis As Integer = 1 To intMisNo
                            If Not indxDescList.Contains(Me.getNodeDesc(pLaw, prevAdiIndx.m_item_mno, prevAdiIndx.m_item_sno + cntMis)) Then
                                leftMisList.Add(prevAdiIndx.m_item_sno + cntMis)
                            End If
                        Next

                        Me.removeMokSkipIndex(pLaw, leftMisList)

                        errorData.LawData = pLaw
                        If leftMisList.Count = 0 Then
                            strMisNum = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.errorType = IndexErrorType.INDEX_ORDER
                            errorData.errorIndexDesc = strMisNum
                        Else
                            If leftMisList.Count = 1 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftMisList(0))
                            ElseIf leftMisList.Count = 2 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftMisList(0)) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, pLaw.m_item_mno, leftMisList(1))
                            ElseIf leftMisList.Count > 2 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, pLaw.m_item_mno, leftMisList(0)) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, pLaw.m_item_mno, leftMisList(leftMisList.Count - 1)) & "까지"
                            End If

                            errorData.errorType = IndexErrorType.OMITTED
                            errorData.errorIndexDesc = strMisNum
                        End If

                        errorData.has_error = True
                        Me.addErrorData(errorData)

                    End If

                    '--------------------------------------------------------------------
                    ' 1번째 이후 다음 조로 순서가 건너띄어 번호 주여준 경우
                    '--------------------------------------------------------------------
                    If (pLaw.m_item_mno > (prevAdiIndx.m_item_mno + 1)) Or
                       (pLaw.m_item_mno = (prevAdiIndx.m_item_mno + 1) And pLaw.m_item_sno > 0) Then
                        ' Main-number jump as in collectIndex, but without the look-ahead to the
                        ' next part, so every jump is treated as missing numbers.
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        Dim strMisNum As String = ""
                        Dim intMisNo As Integer = 0
                        Dim leftMisList As List(Of Integer) = New List(Of Integer)()

                        If pLaw.m_item_mno > (prevAdiIndx.m_item_mno + 1) Then
                            intMisNo = pLaw.m_item_mno - (prevAdiIndx.m_item_mno + 1)
                        End If

                        If pLaw.m_item_sno > 0 Then
                            intMisNo = intMisNo + 1
                        End If

                        For cntMis As Integer = 1 To intMisNo
                            If Not indxDescList.Contains(Me.getNodeDesc(pLaw, prevAdiIndx.m_item_mno + cntMis, 0)) Then
                                leftMisList.Add(prevAdiIndx.m_item_mno + cntMis)
                            End If
                        Next

                        Me.removeMokSkipIndex(pLaw, leftMisList)

                        errorData.LawData = pLaw
                        If leftMisList.Count > 0 Then
                            If leftMisList.Count = 1 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0)
                            ElseIf leftMisList.Count = 2 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, leftMisList(1), 0)
                            ElseIf leftMisList.Count > 2 Then
                                strMisNum = Me.getIndexSymbolDesc(pLaw, True, leftMisList(0), 0) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, leftMisList(leftMisList.Count - 1), 0) & "까지"
                            End If

                            errorData.errorType = IndexErrorType.OMITTED
                            errorData.errorIndexDesc = strMisNum
                            errorData.LawData = pLaw
                            errorData.errorIndexDesc = strMisNum
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If
                    Else
                        ' Backward order check; equal numbers are left to the duplicate check
                        ' above.
                        If (prevAdiIndx.m_item_mno > pLaw.m_item_mno) Or _
                                  ((prevAdiIndx.m_item_mno = pLaw.m_item_mno) And (prevAdiIndx.m_item_sno > pLaw.m_item_sno)) Then
                            errorData = New ErrorCollectData()
                            errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                            errorData.errorType = IndexErrorType.INDEX_ORDER
                            errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.LawData = pLaw
                            errorData.has_error = True
                            Me.addErrorData(errorData)
                        End If
                    End If

                Else
                    '----------------------------------------
                    'prevAdiIndx is nothing
                    '----------------------------------------
                    If pLaw.m_indx_type = LawPartType.HA AndAlso pLaw.m_item_mno = 1 AndAlso pLaw.m_item_sno = 0 AndAlso Not pLaw.m_is_indx_symb_prn _
                        AndAlso Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_child_list.Count >= 2 AndAlso pLaw.m_pppp_lawi.m_child_list(1).m_indx_type <> LawPartType.PATREV Then
                        '조번호를 제외한 조문 내 첫번째 번호에는 번호표시가 있어야 한다.(단 조번호가 둘 이상일 경우는 대상에서 제외한다)
                        errorData = New ErrorCollectData()
                        ' Same print check as in collectIndex, but without the exceptions for
                        ' image, table or <img content and for content that starts with the first
                        ' HA symbol.
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.INDEX_PRINT
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.AdditionalDesc = "조문내 항이 두 개 이상 존재할 경우 1항의 항번호(①)를 기입하여야 합니다."
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                    If pLaw.m_indx_type <> LawPartType.HA And pLaw.m_item_mno = 0 Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.INDEX_ORDER
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                    ' For a first part numbered above 1, missing predecessors are checked even
                    ' under a cell parent.
                    If pLaw.m_item_mno > 1 Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        Dim strEmptyNum As String = ""
                        Dim intEmptyNo As Integer = 0
                        Dim leftEmptyList As List(Of Integer) = New List(Of Integer)()
                        intEmptyNo = pLaw.m_item_mno - 1

                        For cntEmpty As Integer = 1 To intEmptyNo
                            If Not indxDescList.Contains(Me.getNodeDesc(pLaw, cntEmpty, 0)) Then
                                leftEmptyList.Add(cntEmpty)
                            End If
                        Next

                        errorData.LawData = pLaw
                        Dim omited_desc = ""
                        Me.removeMokSkipIndex(pLaw, leftEmptyList)
                        If leftEmptyList.Count = 0 Then
                            strEmptyNum = Me.getIndexSymbolDesc(pLaw, True)
                            errorData.errorType = IndexErrorType.INDEX_ORDER
                        Else
                            If leftEmptyList.Count = 1 Then
                                strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftEmptyList(0), 0)
                            ElseIf leftEmptyList.Count = 2 Then
                                strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftEmptyList(0), 0) & " 및 " & Me.getIndexSymbolDesc(pLaw, False, leftEmptyList(1), 0)
                            ElseIf leftEmptyList.Count > 2 Then
                                strEmptyNum = Me.getIndexSymbolDesc(pLaw, True, leftEmptyList(0), 0) & "부터 " & Me.getIndexSymbolDesc(pLaw, False, leftEmptyList(leftEmptyList.Count - 1), 0) & "까지"
                            End If

                            errorData.errorType = IndexErrorType.OMITTED
                        End If

                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = omited_desc & strEmptyNum
                        errorData.has_error = True
                        Me.addErrorData(errorData)

                    End If

                    ' Sub-number of 2 or more on a first part; here the description keeps the full
                    ' symbol.
                    If pLaw.m_item_sno > 1 Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.OMITTED
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.AdditionalDesc = "(가지번호로 시작할 수 없습니다)"
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If
                    If indxDescList.Contains(prevIndxKey) Then

                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.DUPLICATED
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                End If

                ' For non-normal revisions, any sub-number is reported, not only those inside
                ' revised ancestors.
                If Not revisionType = LawRevType.NORMAL_REV Then
                    If pLaw.m_item_sno > 0 Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.HAS_SUB_NO
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                    If Not pLaw.m_indx_else Is Nothing AndAlso pLaw.m_indx_else.Trim.Equals("삭제") Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.DELETED
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                    If Not pLaw.m_diff_prop_list Is Nothing AndAlso pLaw.m_diff_prop_list.Count > 0 Then
                        errorData = New ErrorCollectData()
                        errorData.WorkDocumentDetType = LawWorkDetType.ERROR_CHECK
                        errorData.errorType = IndexErrorType.HAS_USER_INTENT
                        errorData.LawData = pLaw
                        errorData.errorIndexDesc = Me.getIndexSymbolDesc(pLaw, True)
                        errorData.has_error = True
                        Me.addErrorData(errorData)
                    End If

                End If
            End If

            If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                ' Children are checked by collectIndex in the AD view, so they follow the REVISION
                ' empty-key rule and the other collectIndex checks.
                Me.collectIndex(pLaw.m_child_list, LawViewType.AD)
            End If


            ' Restores the key that was blanked for the checks.
            indxDescList(cnt) = prevIndxKey

        Next


    End Sub

    '****************************************************************
    '   에러 추가(중복 제외, 에러 설명 설정)
    '****************************************************************
    Public Sub addErrorData(ByVal errorData As ErrorCollectData)

        ' Stamps the view type and drops the error when an equal one is already stored. Otherwise
        ' it fills in the message and type text from the error type, stamps the run's work type
        ' and appends the error.
        Try
            errorData.viewType = viewType

            ' An error is skipped under either of two rules. One: an existing entry has the same
            ' non-empty errorIndexKey. Two: an existing entry has the same part type, error type,
            ' index description and work type. The incoming error is compared with its own work
            ' type, while stored entries already carry the run's work type assigned below.
            For cnt As Integer = 0 To errorDataList.Count - 1

                If Not errorDataList(cnt).errorIndexKey Is Nothing AndAlso Not errorData.errorIndexKey Is Nothing AndAlso errorDataList(cnt).errorIndexKey.Length > 0 AndAlso errorDataList(cnt).errorIndexKey.Equals(errorData.errorIndexKey) Then
                    Exit Sub
                End If

                If Not errorDataList(cnt).LawData Is Nothing AndAlso Not errorData.LawData Is Nothing AndAlso errorDataList(cnt).LawData.m_indx_type = errorData.LawData.m_indx_type _
                    AndAlso errorDataList(cnt).errorType = errorData.errorType AndAlso Not errorDataList(cnt).errorIndexDesc Is Nothing _
                    AndAlso errorDataList(cnt).errorIndexDesc = errorData.errorIndexDesc AndAlso errorDataList(cnt).WorkDocumentDetType = errorData.WorkDocumentDetType Then
                    Exit Sub
                End If
            Next

            ' Message text per type. OMITTED and DUPLICATED append a particle that
            ' UtilString.getPostPosition chooses for the index description. INDEX_PRINT and
            ' HAS_MONO_CHILD keep the errorDesc set by the check; for INDEX_PRINT that is empty,
            ' so its message is only the additional text.
            If errorData.errorType = IndexErrorType.OMITTED Then
                errorData.errorDesc = String.Format("{0} 누락되었습니다.", errorData.errorIndexDesc & UtilString.getPostPosition(errorData.errorIndexDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False))
                errorData.errorTypedesc = "누락"
            ElseIf errorData.errorType = IndexErrorType.INDEX_HIERARCHY Then
                errorData.errorDesc = errorData.errorIndexDesc & "의 상하위 구조가 잘못되었습니다."
                errorData.errorTypedesc = "조문구조"
            ElseIf errorData.errorType = IndexErrorType.INDEX_ORDER Then
                errorData.errorDesc = errorData.errorIndexDesc & "의 순서가 잘못되었습니다."
                errorData.errorTypedesc = "조문순서"
            ElseIf errorData.errorType = IndexErrorType.INDEX_PRINT Then
                errorData.errorTypedesc = "번호표기"
            ElseIf errorData.errorType = IndexErrorType.DUPLICATED Then
                errorData.errorDesc = String.Format("{0} 중복되었습니다.", errorData.errorIndexDesc + UtilString.getPostPosition(errorData.errorIndexDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False))
                errorData.errorTypedesc = "중복"
            ElseIf errorData.errorType = IndexErrorType.NO_CONTENTS Then
                errorData.errorDesc = errorData.errorIndexDesc & "의 내용이 없습니다."
                errorData.errorTypedesc = "내용없음"
            ElseIf errorData.errorType = IndexErrorType.HAS_SUB_NO Then
                ' HAS_SUB_NO and disabledGanjiIndex keep a description already written by the
                ' check and fill one in only when it is empty.
                If errorData.errorDesc Is Nothing OrElse errorData.errorDesc.Length = 0 Then
                    errorData.errorDesc = errorData.errorIndexDesc & "의 가지번호가 존재합니다."
                End If
                errorData.errorTypedesc = "가지번호"
            ElseIf errorData.errorType = IndexErrorType.HAS_MONO_CHILD Then
                errorData.errorTypedesc = "하위내용 기술"
            ElseIf errorData.errorType = IndexErrorType.HAS_USER_INTENT Then
                errorData.errorDesc = errorData.errorIndexDesc & "의 개정의도가 존재합니다."
                errorData.errorTypedesc = "개정의도"
            ElseIf errorData.errorType = IndexErrorType.DELETED Then
                errorData.errorDesc = errorData.errorIndexDesc & "에 삭제가 존재합니다."
                errorData.errorTypedesc = "삭제"
            ElseIf errorData.errorType = IndexErrorType.disabledGanjiIndex Then
                If errorData.errorDesc Is Nothing OrElse errorData.errorDesc.Length = 0 Then
                    errorData.errorDesc = errorData.errorIndexDesc & "의 순서가 잘못되었습니다."
                End If
                If errorData.errorTypedesc Is Nothing OrElse errorData.errorTypedesc.Length = 0 Then
                    errorData.errorTypedesc = "순서"
                End If
            End If

            ' Overrides the per-check work type with the run's, so every stored error of one run
            ' carries the same value.
            errorData.WorkDocumentDetType = LawWorkDetType

            ' Additional text is appended after a single space.
            If Not errorData.AdditionalDesc Is Nothing AndAlso errorData.AdditionalDesc.Trim.Length > 0 Then
                errorData.errorDesc = errorData.errorDesc & " " & errorData.AdditionalDesc
            End If
            errorData.has_error = True

            errorDataList.Add(errorData)

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    '****************************************************************
    '   다음 번호 찾음(검색)
    '****************************************************************
    Public Function findNextPart(ByVal pLawList As List(Of LawPart), ByVal index As Integer, ByVal compLaw As LawPart) As LawPart
        ' Returns the next part of the same type at this level. The linked next part wins when its
        ' context and type match; otherwise the list is scanned forward. For in-cell parts with an
        ' upper index, only a part with the same upper index qualifies; for the rest, the first
        ' part of the same type is returned. Nothing comes back at the last position or when
        ' nothing matches.
        If compLaw Is Nothing Then
            Return Nothing
        End If

        ' The last position has no next part, even when m_next_lawi is set.
        If index >= (pLawList.Count - 1) Then Return Nothing

        If (Not compLaw.m_next_lawi Is Nothing) AndAlso (compLaw.m_ctxt_type = compLaw.m_next_lawi.m_ctxt_type) _
            AndAlso compLaw.m_indx_type = compLaw.m_next_lawi.m_indx_type Then
            Return compLaw.m_next_lawi
        End If

        For cnt As Integer = index + 1 To pLawList.Count - 1
            Dim ori_prev As LawPart = pLawList(cnt)

            ' For an in-cell part with an upper index, same-type candidates under a different
            ' upper index are passed over and the scan continues.
            If ori_prev.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso (compLaw.m_indx_type = LawPartType.NULL Or ori_prev.m_indx_type = compLaw.m_indx_type) Then
                If Not compLaw.m_cell_uppr_indx Is Nothing AndAlso compLaw.m_cell_uppr_indx.Trim.Length > 0 AndAlso (ori_prev.m_indx_type < LawPartType.JO) AndAlso (ori_prev.m_indx_type >= LawPartType.PY) Then
                    If Not ori_prev.m_cell_uppr_indx Is Nothing AndAlso ori_prev.m_cell_uppr_indx.Trim.Equals(compLaw.m_cell_uppr_indx) Then
                        Return ori_prev
                    End If

                ElseIf ori_prev.m_indx_type = compLaw.m_indx_type Then
                    Return ori_prev
                End If
            End If
        Next

        Return Nothing
    End Function

    '****************************************************************
    '   지정된 조문 검색(앞에서 부터)
    '****************************************************************
    Public Function findPreviousPart(ByVal pLawList As List(Of LawPart), ByVal index As Integer, ByVal compLaw As LawPart) As LawPart
        ' Returns the nearest earlier part of the same type. The linked previous part wins when
        ' its context and type match; otherwise the list is scanned backwards from index - 1.
        If compLaw Is Nothing Then
            Return Nothing
        End If

        ' Index 0 has no predecessor. An index equal to Count is accepted, so the recursive call
        ' can scan a whole child list from its last entry.
        If index <= 0 Or index > pLawList.Count Then Return Nothing

        If (Not compLaw.m_prev_lawi Is Nothing) AndAlso compLaw.m_ctxt_type = compLaw.m_prev_lawi.m_ctxt_type AndAlso compLaw.m_indx_type = compLaw.m_prev_lawi.m_indx_type Then
            Return compLaw.m_prev_lawi
        End If
        '오류체크는 바로 이전의 조문보다는 승계조문 포함...
        For cnt As Integer = index - 1 To 0 Step -1
            Dim ori_prev As LawPart = pLawList(cnt)

            If ori_prev.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                If compLaw.m_indx_type = LawPartType.NULL Or ori_prev.m_indx_type = compLaw.m_indx_type Then
                    ' The upper-index match is tried first, but a same-type part is returned
                    ' either way, so for in-cell parts the nearest earlier same-type part wins
                    ' whatever its upper index.
                    If Not compLaw.m_cell_uppr_indx Is Nothing AndAlso compLaw.m_cell_uppr_indx.Trim.Length > 0 AndAlso (ori_prev.m_indx_type < LawPartType.JO) AndAlso (ori_prev.m_indx_type >= LawPartType.PY) Then
                        If Not ori_prev.m_cell_uppr_indx Is Nothing AndAlso ori_prev.m_cell_uppr_indx.Trim.Equals(compLaw.m_cell_uppr_indx) Then
                            Return ori_prev
                        End If

                        If ori_prev.m_indx_type = compLaw.m_indx_type Then
                            Return ori_prev
                        End If

                    ElseIf ori_prev.m_indx_type = compLaw.m_indx_type Then
                        Return ori_prev
                    End If

                ElseIf compLaw.m_indx_type >= LawPartType.PY AndAlso compLaw.m_indx_type < LawPartType.JO AndAlso ori_prev.m_indx_type < compLaw.m_indx_type Then
                    '------------------------------------------------------------------------------------------------------------------
                    ' 조일 경우 부모 조까지...찾고 그이전은 찾지 않게한다. 부모조를찾아 그자식중 하나를 리턴한다.
                    '------------------------------------------------------------------------------------------------------------------
                    If Not ori_prev.m_child_list Is Nothing AndAlso ori_prev.m_child_list.Count > 0 Then
                        ' When an in-cell part meets a part of lower type, the search descends
                        ' into that part's children from the last one and then stops. A match
                        ' among them is returned, otherwise Nothing, so the scan never passes the
                        ' enclosing part.
                        Dim prev_child As LawPart = Me.findPreviousPart(ori_prev.m_child_list, ori_prev.m_child_list.Count, compLaw)

                        If Not prev_child Is Nothing Then
                            Return prev_child
                        End If

                    Else
                        Return Nothing
                    End If
                    Return Nothing
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the location text of a part. For types after JO and before SMO, it joins the printed
    ''' index descriptions of the ancestors from getParentLawList that are JO or above or below PY,
    ''' stopping at the first whose type is not lower than the part's. In-cell types use their upper
    ''' cell index; JO and non-index parts get none.
    ''' </summary>
    Public Function getParentIndexDesc(ByVal pLaw As LawPart) As String
        Dim parentIndxDesc As String = ""

        If pLaw Is Nothing OrElse pLaw.m_ctxt_type <> LawCommonCd.ContextType.IndexCode OrElse pLaw.m_indx_type = LawPartType.JO Then
        ElseIf pLaw.m_indx_type > LawPartType.JO AndAlso pLaw.m_indx_type < LawPartType.SMO Then
            ' Ancestors whose symbol is not printed add nothing to the text.
            For Each parentIndx As LawPart In pLaw.getParentLawList(False, True)

                If parentIndx.m_indx_type >= LawPartType.JO OrElse parentIndx.m_indx_type < LawPartType.PY Then
                    If parentIndx.m_indx_type >= pLaw.m_indx_type Then
                        Exit For
                    Else
                        If parentIndx.m_is_indx_symb_prn Then
                            parentIndxDesc = parentIndxDesc & IndexParser.getIndexDesc(parentIndx.m_indx_type, parentIndx.m_item_mno, parentIndx.m_item_sno)
                        End If
                    End If
                End If

            Next

        ElseIf pLaw.m_indx_type < LawPartType.JO AndAlso pLaw.m_indx_type >= LawPartType.PY Then
            ' In-cell types use the upper cell index that the stack in collectIndex set.
            parentIndxDesc = pLaw.m_cell_uppr_indx
        End If

        ' Falls back to the upper index, when one is set, and then to 본문.
        If parentIndxDesc.Trim.Length = 0 AndAlso pLaw.m_cell_uppr_indx IsNot Nothing AndAlso pLaw.m_cell_uppr_indx.Trim.Length > 0 Then parentIndxDesc = pLaw.m_cell_uppr_indx
        If parentIndxDesc.Trim.Length = 0 Then parentIndxDesc = "본문"

        Return parentIndxDesc
    End Function

    ''' <summary>
    ''' Index symbol text of a part, optionally with a different main number or sub-number; negative
    ''' arguments mean the part's own numbers.
    ''' </summary>
    Public Function getIndexSymbolDesc(ByVal pLaw As LawPart, ByVal describeFullIndex As Boolean, Optional ByVal no_ As Integer = -1, Optional ByVal subNo_ As Integer = -1) As String

        Dim lawIndxDesc As String
        lawIndxDesc = ""

        Try
            If no_ < 0 Then
                no_ = pLaw.m_item_mno
            End If

            If subNo_ < 0 Then
                subNo_ = pLaw.m_item_sno
            End If

            ' Nothing is produced when the symbol is not printed, even with number overrides, so
            ' messages built from this text then start without a location.
            If pLaw.m_is_indx_symb_prn Then
                lawIndxDesc = lawIndxDesc & IndexParser.getIndexDesc(pLaw.m_indx_type, no_, subNo_)
            End If

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return lawIndxDesc
    End Function
    '****************************************************************
    '   노드에 대한 고유한 키 설정 : symbol#1-3/n=701-2 타입
    '****************************************************************
    Public Function getNodeDesc(ByVal pLaw As LawPart, Optional ByVal no_ As Integer = -1, Optional ByVal sub_no_ As Integer = -1) As String
        ' Builds the key used to compare parts. It is the parent's key and a comma, then, for
        ' index parts: the context type, #, the upper cell index and / for in-cell types, the
        ' index type, =, the main number, - and the sub-number. Non-index parts contribute only
        ' their context type. The overrides change only this level's numbers, which lets the gap
        ' checks build the key a missing sibling would have.
        Dim lawIndxKey As String = ""
        '인덱스 일 경우 번호정보 추가 아닐경우 해당 노드 타입만
        If Not pLaw.m_pppp_lawi Is Nothing Then
            ' The recursion climbs to the root, so two parts with the same number under different
            ' parents get different keys.
            lawIndxKey = getNodeDesc(pLaw.m_pppp_lawi)
            If Not lawIndxKey Is Nothing AndAlso lawIndxKey.Trim.Length > 0 Then
                lawIndxKey = lawIndxKey & ","
            End If
        End If

        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            If (pLaw.m_indx_type < LawPartType.JO) AndAlso (pLaw.m_indx_type >= LawPartType.PY) Then
                lawIndxKey = lawIndxKey & pLaw.m_ctxt_type & "#" & pLaw.m_cell_uppr_indx & "/" & pLaw.m_indx_type & "="
            Else
                lawIndxKey = lawIndxKey & pLaw.m_ctxt_type & "#" & pLaw.m_indx_type & "="
            End If

            If no_ >= 0 Then
                lawIndxKey = lawIndxKey & no_ & "-"
            Else
                lawIndxKey = lawIndxKey & pLaw.m_item_mno & "-"
            End If

            If sub_no_ >= 0 Then
                lawIndxKey = lawIndxKey & sub_no_
            Else
                lawIndxKey = lawIndxKey & pLaw.m_item_sno
            End If
        Else

            ' Non-index parts carry no number, so all non-index siblings of one context type share
            ' a key.
            lawIndxKey = lawIndxKey & pLaw.m_ctxt_type
        End If


        Return lawIndxKey
    End Function

End Class
