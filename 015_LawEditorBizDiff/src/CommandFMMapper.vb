' Maps revision commands that target attached forms onto the forms in the workspace and records
' how each form part changes. The constructor takes a snapshot of the attached-view law data and
' binds the shared result groups and core data. setCommandMapKey stamps each command part with the
' key of the form it names. getIndexPart resolves an index list to a LawPart; on a cache miss it
' parses the form's document and keeps the parsed parts in m_ori_ctxt_list and m_mod_ctxt_list for
' later lookups. The set* methods pair each current part with its revised counterpart, register
' both on the command part and add a replace, rewrite, insert, delete or move diff to each.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.UTIL.Com

''' <summary>
''' Instances hold mutable state across calls: the cached part lists, which getIndexPart replaces,
''' and the core data, whose view type and attached document list getIndexPart swaps out and
''' restores. The constructor binds a single set of result groups and core data.
''' </summary>
Public Class CommandFMMapper
    Inherits ICommandMapComposer

    ''' <summary>
    ''' Filled once in the constructor. setCommandMapKey and getIndexPart both match form names
    ''' against each entry's Current text and read law keys and HWP data from it, so entries added
    ''' to the workspace afterwards are not seen.
    ''' </summary>
    Private m_raw_fm_list As List(Of LawViewMainLawDataSub)

#Region "Constructor"
    Public Sub New(ByRef revCoreData As RevCoreData, _
                   ByRef revResultDataList As List(Of RevCommandGroup))

        ' Replaces the core data's attached document list with an empty one, so tables left from
        ' any earlier use of this core data are dropped. getIndexPart later swaps this same list
        ' out and restores it.
        revCoreData.m_bylf_doc_list = New List(Of AttachedTable)
        m_raw_fm_list = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW_VIEWTYPE_ATTACHED, Nothing).GetLawDataList()

        '추가된 조문을 담아 두는 list(revLawList
        m_ori_ctxt_list = New List(Of LawPart)
        ' Both context lists start empty, so the cache lookup in getIndexPart is skipped until a
        ' form has been parsed.
        m_mod_ctxt_list = New List(Of LawPart)

        '패턴 매칭을 위한 기본 결과 데이터
        m_rev_rslt_data = revResultDataList
        m_rev_core_data = revCoreData
    End Sub
#End Region

#Region "Interface"

    Public Overrides Function splitIndexPattern(ByVal indexdesc As String) As System.Collections.Generic.List(Of String)
        ' getIndexPart uses this to split the first indication part's text when that part has no
        ' revised parts yet.
        Return UtilString.getIndexPatternMatches(indexdesc)
    End Function

#Region "setCommandMapKey"
    ''' <summary>
    ''' Works only on groups of TABLE document type that have indication parts. For each indication
    ''' part it takes the first current part, climbs to its top ancestor and compares that
    ''' ancestor's symbol with the form names. On the first match, the form's law key goes onto the
    ''' command part, the current part and that part's connected counterpart if there is one. Parts
    ''' with no current part or no ancestor keep the key they had.
    ''' </summary>
    Public Sub setCommandMapKey()
        For Each revGroup As RevCommandGroup In m_rev_rslt_data
            Dim map_key As String = ""

            '지시 파트가 있고 별지인 경우
            If revGroup.m_revl_indi_list IsNot Nothing AndAlso revGroup.m_revl_indi_list.Count > 0 AndAlso
                revGroup.DocumentType = CommandDocumentType.TABLE Then

                For Each commandPart As RevCommandPart In revGroup.m_revl_indi_list
                    If commandPart.m_curr_law_list IsNot Nothing AndAlso commandPart.m_curr_law_list.Count > 0 Then
                        Dim curr_law As LawPart = commandPart.m_curr_law_list(0)
                        If curr_law IsNot Nothing Then
                            Dim progenitor As LawPart = curr_law.getProgenitor()
                            If progenitor IsNot Nothing Then
                                For Each lawView As LawViewMainLawDataSub In m_raw_fm_list
                                    ' Reduces the ancestor symbol to its bare number. For example,
                                    ' "별지 제3호서식" becomes "3호서식" after the first Replace and "3호"
                                    ' after the second. The view name "서식 3호" loses its "서식 "
                                    ' prefix and also gives "3호", so the two compare equal.
                                    Dim indx As String = progenitor.m_indx_symb.Replace("별지 제", "").Replace("서식", "")

                                    If indx.Equals(lawView.Current.Replace("서식 ", "")) Then
                                        commandPart.m_map_key = lawView.m_law_key
                                        If curr_law IsNot Nothing Then
                                            curr_law.m_map_key = lawView.m_law_key
                                        End If
                                        If curr_law IsNot Nothing _
                                            AndAlso curr_law.m_conn_lawi IsNot Nothing Then
                                            curr_law.m_conn_lawi.m_map_key = lawView.m_law_key
                                        End If

                                        map_key = lawView.m_law_key
                                        ' Stops at the first matching form, so if two view entries
                                        ' reduce to the same number, the one earlier in
                                        ' m_raw_fm_list wins.
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' 색인한다.
    ''' </summary>
    ''' <param name="revGroup">revGroup.</param>
    ''' <param name="commandPart">commandPart.</param>
    ''' <param name="splitIndexList">splitIndexList.</param>
    ''' <param name="isCurrent">isCurrent.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function getIndexPart(ByVal revGroup As RevCommandGroup, _
                                           ByVal commandPart As RevCommandPart, _
                                           ByVal splitIndexList As List(Of String), _
                                           ByVal isCurrent As Boolean, _
                                           Optional ByVal exceptMove As Boolean = False) As LawPart
        '색인된 첫번째 법령파트
        Dim indexLawPart As LawPart = Nothing

        ' An empty or missing index list returns Nothing before any state changes. Past this
        ' point, element 0 is read and later removed from the caller's list, so the list the
        ' caller passed comes back shorter.
        If splitIndexList Is Nothing OrElse splitIndexList.Count = 0 Then
            Return Nothing
        End If

        '메모리에 보관하지않은 경우
        If m_ori_ctxt_list Is Nothing Then
            m_ori_ctxt_list = New List(Of LawPart)
        End If

        ' Records whether element 0 was found among the cached parts. If it stays False, the
        ' form's document is loaded and parsed below.
        Dim isCaled As Boolean = False

        'isCurrent 질의 조문 : commandPart.m_curr_law_list, m_revv_law_list
        '아닌 조문 : m_revl_law_list
        If m_ori_ctxt_list.Count > 0 Then

            '2012-06-20 추가
            If revGroup IsNot Nothing AndAlso revGroup.m_revl_indi_list.Contains(commandPart) AndAlso splitIndexList(0).Trim.StartsWith("같은 서식") Then
                ' This rewrite runs only once a form is cached. A later indication part whose
                ' reference starts with "같은 서식" is rewritten against the group's first indication
                ' part, either by prefixing that part's first revised symbol or by appending the
                ' first index pattern of its indication text. For example, "같은 서식 제2호" with the
                ' revised symbol "별지 제3호서식" becomes "별지 제3호서식 제2호". The part at position 0 is left
                ' unchanged.
                Dim commandParentIndex As Integer = -1

                For i As Integer = 0 To revGroup.m_revl_indi_list.Count - 1
                    If revGroup.m_revl_indi_list(i).Equals(commandPart) Then
                        commandParentIndex = i
                        Exit For
                    End If
                Next

                If commandParentIndex > 0 Then
                    Dim parentPart As RevCommandPart = revGroup.m_revl_indi_list(0)
                    If parentPart IsNot Nothing Then
                        If parentPart.m_revv_law_list.Count > 0 Then
                            splitIndexList(0) = parentPart.m_revv_law_list(0).m_indx_symb & splitIndexList(0).Replace("같은 서식", "")
                        ElseIf parentPart.m_rev_indi.Trim.Length > 0 Then
                            Dim commandIndex As List(Of String) = Me.splitIndexPattern(parentPart.m_rev_indi)
                            If commandIndex.Count > 0 Then
                                splitIndexList(0) = splitIndexList(0).Replace("같은 서식", "") & commandIndex(0)
                            End If
                        End If
                    End If
                End If
            End If

            ' Matching is exact string equality on m_indx_symb. The scan does not stop at a hit,
            ' so when several cached parts share the symbol, the last one is used.
            For Each lp As LawPart In m_ori_ctxt_list
                If lp.m_indx_symb.Equals(splitIndexList(0)) Then
                    indexLawPart = lp
                    isCaled = True
                End If
            Next
        End If

        If Not isCaled Then
            Dim partName As String = splitIndexList(0)
            '앞에 별지가 붙은 경우
            For Each indexpart As String In splitIndexList
                If indexpart.StartsWith("별지") Then
                    partName = splitIndexList(0)
                End If
            Next

            ' Normalizes the reference to the view naming. For example, "별지 제3호서식" loses "별지",
            ' then every "제" (with trimming) to give "3호서식", then "서식" to give "3호", and is
            ' finally prefixed as "서식 3호". The "제" Replace removes every occurrence, not only the
            ' leading one.
            partName = partName.Replace("별지", "")
            partName = partName.Replace("제", "").Trim()
            partName = partName.Replace("서식", "")

            partName = "서식 " & partName

            ' Only the first form whose Current equals partName is processed, because of the Exit
            ' For. If no form matches, indexLawPart stays Nothing and the rest of the method runs
            ' with no base part.
            For Each lawviewData As LawViewMainLawDataSub In m_raw_fm_list
                '2012-09-11 추가
                If partName.Equals(lawviewData.Current) Then
                    ' Temporary HWP editor, loaded with the form's current data. The Finally block
                    ' disposes of it whether the download branch runs, is skipped or throws.
                    Dim hwpCtrl As New LEHwpEdit()

                    Try
                        hwpCtrl.SetData(lawviewData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData, False)
                        commandPart.m_map_key = lawviewData.m_law_key

                        If indexLawPart IsNot Nothing Then
                            indexLawPart.m_map_key = lawviewData.m_law_key
                        End If

                        If indexLawPart IsNot Nothing _
                           AndAlso indexLawPart.m_conn_lawi IsNot Nothing Then
                            indexLawPart.m_conn_lawi.m_map_key = lawviewData.m_law_key
                        End If

                        ' Forms in the HwpConvert state still need their files. The current and
                        ' proposed documents are downloaded, opened read-only in the editor and
                        ' read back as HWP data into the matching LawViewHwpData, and the editor
                        ' is cleared between the two loads. Setting the state to NoControl
                        ' afterwards makes later calls for this form skip the download.
                        If lawviewData.LawViewDataFileStateType = LawViewDataFileStateType.HwpConvert Then
                            '해당 파일을 다운로드한다.
                            Dim tmpLawViewHwpData As LawViewHwpData = lawviewData.LawViewHwpData(LawWorkDetType.CURRENT)
                            Dim saveCurrUrl As String = tmpLawViewHwpData.LawViewHwpDataWebUrl()

                            Dim currHwpDataFilePath As String = UtilHttpWeb.HttpKlawFileDownLoad(saveCurrUrl, _
                                                                                                 lawviewData.LawViewHwpData(LawWorkDetType.PROPOSED).LawViewHwpDataWebUrl(), _
                                                                                                 True, _
                                                                                                 Nothing)

                            ' The URL property is written back with the value read before the
                            ' download call.
                            tmpLawViewHwpData.LawViewHwpDataWebUrl = saveCurrUrl
                            hwpCtrl.UtilHwp.Open(currHwpDataFilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                            Dim currHwpData As String = hwpCtrl.UtilHwp.GetData(False)
                            lawviewData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData = currHwpData
                            hwpCtrl.UtilHwp.Clear()
                            '전파일을 다운로드한다.
                            tmpLawViewHwpData = lawviewData.LawViewHwpData(LawWorkDetType.PROPOSED)
                            Dim savePropUrl As String = tmpLawViewHwpData.LawViewHwpDataWebUrl()

                            ' This call passes the current URL as its second argument, mirroring
                            ' the first download, which passed the proposed URL.
                            Dim propHwpDataFilePath As String = UtilHttpWeb.HttpKlawFileDownLoad(savePropUrl, _
                                                                                                 lawviewData.LawViewHwpData(LawWorkDetType.CURRENT).LawViewHwpDataWebUrl(), _
                                                                                                 True, _
                                                                                                 Nothing)

                            tmpLawViewHwpData.LawViewHwpDataWebUrl = savePropUrl
                            hwpCtrl.UtilHwp.Open(propHwpDataFilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                            Dim propHwpData As String = hwpCtrl.UtilHwp.GetData(False)
                            hwpCtrl.UtilHwp.Clear()
                            lawviewData.LawViewHwpData(LawWorkDetType.PROPOSED).HwpData = propHwpData

                            '다운로드 파일 처리 종료
                            lawviewData.LawViewDataFileStateType = LawViewDataFileStateType.NoControl
                        End If
                    Catch ex As Threading.ThreadAbortException
                    Catch ex2 As Threading.ThreadInterruptedException
                    Catch ex3 As Exception
                        ' Any other exception is rethrown after Finally disposes of the editor. A
                        ' ThreadInterruptedException is absorbed, so execution goes on to the
                        ' parse below. A ThreadAbortException is re-raised by the runtime when its
                        ' empty handler ends.
                        Throw ex3
                    Finally
                        hwpCtrl.Dispose()
                    End Try

                    '별표/서식
                    Dim orgViewType As LawViewType = m_rev_core_data.m_view_type
                    ' The before and after arguments given to the parser are the same current HWP
                    ' data.
                    Dim orgBeforeHwpData As String = lawviewData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData
                    Dim orgHwpData As String = lawviewData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData
                    m_rev_core_data.m_byla_tbl_list.Clear()
                    m_rev_core_data.m_view_type = LawViewType.LAW_VIEWTYPE_ATTACHED
                    Dim backupBylfDocList As List(Of AttachedTable) = m_rev_core_data.m_bylf_doc_list

                    m_rev_core_data.m_bylf_doc_list = New List(Of AttachedTable) '파싱시 내부적으로 리스트 생성하면서 문제점 발생... <- m_core_data.m_bylf_doc_list가 invalid
                    Dim attachedRevDocParser As ATFMDocumentParser = New ATFMDocumentParser(m_rev_core_data, True)
                    attachedRevDocParser.SetAttachedDocument(orgBeforeHwpData, orgHwpData, lawviewData.m_law_key, lawviewData.LawRevPartType, False)
                    Dim attachedRevDocDiff As IDocRevProcess = New FMDiffProcess(m_rev_core_data)
                    ' If m_ori_law_list is empty after preProcess, the caches keep their previous
                    ' contents and indexLawPart stays Nothing.
                    attachedRevDocDiff.preProcess()

                    If attachedRevDocDiff.m_ori_law_list.Count > 0 Then
                        ' The last parsed part becomes the base part for the remaining index
                        ' elements. Both caches are set to the same list object, so a change made
                        ' through one is visible through the other.
                        indexLawPart = attachedRevDocDiff.m_ori_law_list(attachedRevDocDiff.m_ori_law_list.Count - 1)
                        Me.m_ori_ctxt_list = attachedRevDocDiff.m_ori_law_list
                        Me.m_mod_ctxt_list = attachedRevDocDiff.m_ori_law_list
                        Dim rConSctLawList As SentencesController = New SentencesController(m_rev_core_data, m_ori_ctxt_list, m_mod_ctxt_list, m_rev_core_data.m_view_type, False)
                        Dim rTreeConnector As HierarchicalTreeConnector = New HierarchicalTreeConnector(m_rev_core_data)

                        rConSctLawList.removePlain(False)
                        rTreeConnector.splitSentenceToWordList(m_ori_ctxt_list, m_mod_ctxt_list, New List(Of WordChanges))
                        rConSctLawList.setIndexOrder(m_ori_ctxt_list)
                        rConSctLawList.setIndexOrder(m_mod_ctxt_list)
                        rTreeConnector.connectTo(m_ori_ctxt_list, m_mod_ctxt_list, True)
                    End If
                    '별표서식 비교 끝
                    m_rev_core_data.m_view_type = orgViewType
                    ' Puts the saved documents back ahead of those the parse created, keeping
                    ' their order. Inserting from the last index at position 0 turns a backup [A,
                    ' B] and a new list [C] into [B, C] and then [A, B, C].
                    For addBackupBylfDocIdx As Integer = backupBylfDocList.Count - 1 To 0 Step -1
                        m_rev_core_data.m_bylf_doc_list.Insert(0, backupBylfDocList(addBackupBylfDocIdx))
                    Next
                    Exit For
                End If
            Next
        End If

        '파트 제거 한 번의 파싱으로 찾아야한다.
        splitIndexList.RemoveAt(0)

        'All 명령 혹은 같은 항/같은 목/같은조항목'
        If splitIndexList.Count > 0 AndAlso revGroup IsNot Nothing AndAlso
                revGroup.m_revl_indi_list.Contains(commandPart) AndAlso
                splitIndexList(0).Trim.StartsWith("같은 ") Then

            ' If elements remain and the next one starts with "같은 ", it is resolved against the
            ' previous indication part in the group, not the first one as in the "같은 서식" case. The
            ' search runs over the parent list of that part's last revised part, walking from the
            ' end of the list backward. It works on the copy sameStr, so splitIndexList is
            ' unchanged when nothing is found.
            Dim commandParentIndex As Integer = -1
            For i As Integer = 0 To revGroup.m_revl_indi_list.Count - 1
                If revGroup.m_revl_indi_list(i).Equals(commandPart) Then
                    commandParentIndex = i
                    Exit For
                End If
            Next
            Dim sameStr As New List(Of String)
            sameStr.AddRange(splitIndexList)

            If commandParentIndex > 0 Then
                Dim parentPart As RevCommandPart = revGroup.m_revl_indi_list(commandParentIndex - 1)
                If parentPart IsNot Nothing Then
                    If parentPart.m_revv_law_list.Count > 0 Then
                        Dim baseLaw As LawPart = parentPart.m_revv_law_list(parentPart.m_revv_law_list.Count - 1)
                        If baseLaw IsNot Nothing Then
                            Dim lawList As List(Of LawPart) = baseLaw.getParentLawList(False, True)
                            If lawList IsNot Nothing AndAlso lawList.Count > 0 Then
                                sameStr(0) = sameStr(0).Replace("같은 ", "").Trim
                                If sameStr(0).Contains(" ") Then
                                    ' For example, "같은 항 제2호" loses "같은 " to give "항 제2호", and the
                                    ' text after the first space leaves "제2호". An element with no
                                    ' space left after stripping, such as "같은 항", skips the
                                    ' search.
                                    sameStr(0) = sameStr(0).Substring(sameStr(0).IndexOf(" ")).Trim
                                    If sameStr.Count = 1 And sameStr(0).Length = 0 Then
                                        Return baseLaw
                                    End If
                                    For i As Integer = lawList.Count - 1 To 0 Step -1
                                        Dim findedLp As LawPart = lawList(i)
                                        ' The first parent whose children yield a part is returned
                                        ' at once, which ends the method.
                                        Dim lp As LawPart = Me.getLawPart(findedLp.m_child_list, sameStr)
                                        If lp IsNot Nothing Then
                                            Return lp
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        '결과가 없는게 이 상태이므로 결과가 return된다.
        If splitIndexList.Count = 0 Then
            '2012-09-07 추가
            If commandPart.m_rev_indi.Contains("별지와 같이") Then
                '[command] 역: 별지와 같이
                commandPart.m_has_root_rev = True
            End If

            ' The whole reference was consumed by the form name, so the form's base part is the
            ' result. When the indication contains "별지와 같이", the command is also marked as a root
            ' revision.
            Return indexLawPart
        End If
        If indexLawPart IsNot Nothing Then
            '조문을 찾아서 색인 결과 return
            Dim lawViewIndexList As New List(Of String)
            ' The remaining elements are copied for the child search and also joined with no
            ' separator into viewIndexResult. For example, ["제2호", "가목"] gives "제2호가목", which the
            ' text-based fallback below uses.
            Dim viewIndexResult As String = ""
            For Each str As String In splitIndexList
                lawViewIndexList.Add(str)
                viewIndexResult = viewIndexResult & str
            Next

            ' The lookup falls through three stages: the base part's children, then
            ' DiffUtils.getLawPart over m_mod_ctxt_list, then a text match of the joined string
            ' through CommandATMapper.getLawPartByCommand. Stage two gets a freshly built copy of
            ' the elements.
            Dim resultLawPart As LawPart = getLawPart(indexLawPart.m_child_list, lawViewIndexList)
            If resultLawPart Is Nothing AndAlso splitIndexList.Count > 0 Then
                lawViewIndexList = New List(Of String)
                For Each str As String In splitIndexList
                    lawViewIndexList.Add(str)
                Next
                resultLawPart = DiffUtils.getLawPart(m_mod_ctxt_list, lawViewIndexList, True, False, False)

                If resultLawPart Is Nothing AndAlso indexLawPart.m_child_list IsNot Nothing Then
                    '[개선] 발의안의 별표/서식 색인개선
                    'AS AS-IS : 정보추출 이후 질의된 조문의 시작이 "같은" 문자열과 함께 시작하는 경우 첫번째 "같은"을 제거 후 검색
                    'AS TO-BE : 정보추출 이후 질의된 조문의 시작이 "같은" 문자열 변환 이후 첫번째 "같은" 문자열을 제거후 검색
                    'AS TO-BE 상황정의 : 인덱스에 같은이 포함된 경우 중간위치의 같은이면 검색이 되지않는 경우가 발생
                    'e.g. "제1조제2항 다음에 다음 별표서식 제4호와 같은 제5호서식을 신설한다." 가 있는 경우 "제4호와"에서 같은이 제거되어 검색되지않는 문제 발생
                    '2012-11-28 추가
                    If viewIndexResult.Trim.StartsWith("같은 ") AndAlso
                       Regex.IsMatch(viewIndexResult, PatternDefined.INDX_TEXT_SAME_PTTN) Then
                        ' All "같은 " occurrences are removed only when the joined text starts with
                        ' "같은 " and the first match of INDX_TEXT_SAME_PTTN does not sit at the
                        ' start of the trimmed text. Otherwise the text is searched as it is.
                        Dim mtchResult As MatchCollection = Regex.Matches(viewIndexResult, PatternDefined.INDX_TEXT_SAME_PTTN)
                        If mtchResult.Count > 0 Then
                            Dim matchedSameStr As String = mtchResult(0).Value
                            If Not viewIndexResult.Trim.StartsWith(matchedSameStr) Then
                                viewIndexResult = viewIndexResult.Replace("같은 ", "").Trim
                            End If
                        End If
                    End If

                    resultLawPart = CommandATMapper.getLawPartByCommand(indexLawPart.m_child_list, viewIndexResult.Trim)
                End If
                '[이력.2012-11-19] 색인개선
                'As-Is : 후보조문을 구하는 과정에서 색인 파싱 실패(같은 항/같은 목 등...), 신구대비표 parseLawPart로직에 의해 결과가 없는 경우가 발생
                'ToBe : 지시단위 매핑 이후 한번 더 색인을 수행하여 별지/별표/서식 등의 하위 조문 색인정보에 대하여 보정처리
                'CASE-1: 첫번째 신구 대비표 과정에 의해 조문 변경이 발생하지않아 조문번호, 항번호 등 인덱스 정보 파싱이 실패하는 경우
                '--> CurrentAtook법령의 동일한 조문 정보를 찾아서 질의된 조문정보로 판단...
                '--> MultiCommandMapper_TUC-1.md80.xml 파일에 대한 테스트 별지 제2호서식  4.사업계획서와 같은 다. 예산명세서" --> 사업계획서의 상위조문
                '그 외 나머지의 경우, 첫번째 신구뷴하 과정과 mdf파일처리과정에서 발의안과 현행 법령간 동일성을 보장하고 있으므로
                '이 조문정보와 없을 경우 보정처리하지않는다.
                '[동일성에 대한 정의.101]
                '[예외상황에 대한 정의.102]'
                '102.5 색인개선의 ToBe적용(2012-11-19)
                If resultLawPart IsNot Nothing AndAlso indexLawPart.m_conn_lawi IsNot Nothing _
                   AndAlso resultLawPart.m_conn_lawi IsNot Nothing Then
                    ' This happens only on the fallback path, and only when both the base part and
                    ' the found part have connected counterparts; the result is then replaced by
                    ' its counterpart.
                    resultLawPart = resultLawPart.m_conn_lawi
                End If
            End If

            ' A failed lookup sets indexLawPart to Nothing, so the caller gets Nothing rather than
            ' the form's base part.
            indexLawPart = resultLawPart
        End If

        Return indexLawPart
    End Function

    ''' <summary>
    ''' 일반적인 조문번호가 아니거나 서식의 경우 text를 파싱하여 해당되는 조문을 찾아내야한다.
    ''' </summary>
    ''' <param name="pLawPartList">조문 리스트</param>
    ''' <param name="indexList">index명</param>
    ''' <returns>찾아낸 조문</returns>
    ''' <remarks></remarks>
    Public Function getLawPart(ByVal pLawPartList As List(Of LawPart), _
                               ByVal indexList As List(Of String)) As LawPart
        If pLawPartList Is Nothing OrElse
            (indexList.Count > 0 AndAlso indexList(0) Is Nothing) Then
            Return Nothing
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' 문자가 포함된 파트를 찾아낸다.
    ''' </summary>
    ''' <param name="findStr">조문문자</param>
    ''' <returns>찾아낸 조문</returns>
    ''' <remarks></remarks>
    Public Function findTextContainPart(ByRef pLawPart As LawPart, ByVal findStr As String) As LawPart

        '현재 파트에 찾으려는 문자열이 포함된 경우
        If pLawPart.m_ctxt_cont IsNot Nothing AndAlso pLawPart.m_ctxt_cont.Contains(findStr) Or
        pLawPart.m_indx_else IsNot Nothing AndAlso pLawPart.m_indx_else.Contains(findStr) Then

            ' The search is depth-first in pre-order. The part itself is checked first, by
            ' substring, against m_ctxt_cont and m_indx_else, then each child in list order,
            ' recursively. Both sides of the Or are evaluated, but each is guarded by its own null
            ' check.
            Return pLawPart
        End If

        '하위에 포함되어 있는 경우
        If pLawPart.m_child_list IsNot Nothing Then
            For Each chlLawPart As LawPart In pLawPart.m_child_list
                Dim resultLp As LawPart = findTextContainPart(chlLawPart, findStr)

                If resultLp IsNot Nothing Then
                    Return resultLp
                End If
            Next
        End If
        ' Reached when neither the part nor any descendant contains the text.
        Return Nothing
    End Function

#Region "개정문 생성 Function"

    ''' <summary>
    ''' Applies word replacements to a part and then to each of its children. The part is first
    ''' moved to its revised side. A part with no connected original is skipped, and so are its
    ''' children. Because revLaw is ByRef, the caller's variable ends up pointing at the revised
    ''' counterpart.
    ''' </summary>
    Public Overrides Sub setPartRevision(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal wordChangeList As List(Of WordChanges))
        If revLaw Is Nothing Then
            Return
        End If

        '상위함수에서 comment.물론상위조문이더라도 현행파트인 경우가 존재할 수 있다.(지정범위 신구대비단위, 색인되는 상위조문의 하위까지 모든 조문을 찾아야하는 경우)
        If revLaw.m_is_curr AndAlso revLaw.m_conn_lawi IsNot Nothing Then
            revLaw = revLaw.m_conn_lawi
        End If
        If revLaw.m_conn_lawi Is Nothing Then
            Return
        End If

        Dim orgLawPart As LawPart = revLaw.m_conn_lawi

        ' A change is applied only when the original's content or m_indx_else contains its current
        ' wording. For example, original content "A는 B" with the change "A" to "C" turns the
        ' revised content into "C는 B". Only the fields that are non-null on the original are
        ' rewritten on the revised part.
        For Each wordChange As WordChanges In wordChangeList
            '사용자 추가 : 조문내용에 변경단어가 포함되어 있는 경우에만 개정문을 생성한다.
            If (orgLawPart.m_ctxt_cont IsNot Nothing AndAlso orgLawPart.m_ctxt_cont.Contains(wordChange.m_curr_data)) Or
                (orgLawPart.m_indx_else IsNot Nothing AndAlso orgLawPart.m_indx_else.Contains(wordChange.m_curr_data)) Then

                If Not commandPart.m_curr_law_list.Contains(orgLawPart) Then
                    commandPart.m_curr_law_list.Add(orgLawPart)
                End If

                If Not commandPart.m_revv_law_list.Contains(revLaw) Then
                    commandPart.m_revv_law_list.Add(revLaw)
                End If

                If orgLawPart.m_ctxt_cont IsNot Nothing Then
                    revLaw.m_ctxt_cont = UtilString.replaceAll(revLaw.m_ctxt_cont, wordChange.m_curr_data, wordChange.m_revv_data)
                End If
                If orgLawPart.m_indx_else IsNot Nothing Then
                    revLaw.m_indx_else = UtilString.replaceAll(revLaw.m_indx_else, wordChange.m_curr_data, wordChange.m_revv_data)
                End If

                ' addDiff receives the whole change list rather than only the matching change, and
                ' it is called once per matching change. A part with two matching changes
                ' therefore gets two REP calls.
                revLaw.addDiff(LawRevPartType.REP, LawRevPartArea.NORMAL, wordChangeList)
                orgLawPart.addDiff(LawRevPartType.REP, LawRevPartArea.NORMAL, wordChangeList)
            End If
        Next

        '하위로 내려가면서 '다음과 같이 변경한다' 수행
        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 Then
            ' Each child is normalized to its own revised side and paired with its own original in
            ' the recursive call.
            For Each child As LawPart In revLaw.m_child_list
                setPartRevision(child, commandPart, wordChangeList)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 생성 [조문내용]을 모두 [다음과 같이 한다]로 수정 
    ''' </summary>
    ''' <param name="revLaw">start평가조문.</param>
    ''' <remarks></remarks>
    Public Overrides Sub setAllRevision(ByVal revLaw As LawPart, _
                                        ByVal commandPart As RevCommandPart, _
                                        ByVal contentsList As List(Of String))

        If revLaw IsNot Nothing Then
            '추가조문시 조문번호 포함되어 있을 수 있으나 대부분의 경우 포함되어있지않다.
            '상위에서 commnet. 현행법령을 list에 포함시키지않기위해.. 물론 index된 상위조문이 현행인 경우도 존재할 수 있다.
            If revLaw.m_is_curr AndAlso revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
        End If

        ' Once the part is on the revised side, its pair comes from m_conn_lawi. A part with no
        ' counterpart stands for both sides, so both addDiff calls below land on the same part.
        Dim orgLawPart As LawPart = revLaw
        If revLaw Is Nothing Then
            Return
        End If

        If revLaw.m_conn_lawi IsNot Nothing Then
            If revLaw.m_is_curr Then
                revLaw = revLaw.m_conn_lawi
            End If
            orgLawPart = revLaw.m_conn_lawi
        End If

        ' The Contains checks keep each part listed only once, even when several commands touch
        ' it.
        If Not commandPart.m_curr_law_list.Contains(orgLawPart) Then
            commandPart.m_curr_law_list.Add(orgLawPart)
        End If

        If Not commandPart.m_revv_law_list.Contains(revLaw) Then
            commandPart.m_revv_law_list.Add(revLaw)
        End If

        revLaw.addDiff(LawRevPartType.ALL, LawRevPartArea.NORMAL, Nothing)
        orgLawPart.addDiff(LawRevPartType.ALL, LawRevPartArea.NORMAL, Nothing)

        '표제부때문에 내용은 있는데 조문번호가 없는경우가 존재함 ex 목차
        '그래서 조문번호를 못찾으면 전체가 다시쓰기가 아니라 조문 추가가 되어버리는 경우가 있다
        If commandPart.m_curr_law_list.Count > 0 AndAlso commandPart.m_curr_law_list(0).m_indx_type = LawPartType.JOMUN AndAlso commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
            ' Only the first entry of m_curr_law_list is examined, and it may have been added by
            ' an earlier call rather than this one.
            commandPart.m_has_root_rev = True
        ElseIf commandPart.m_rev_indi.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
            '별지/별표/서식 아래삽입
            commandPart.m_has_root_rev = True
        End If

    End Sub

    ''' <summary>
    ''' 생성 제 n조 n항을 추가한다.
    ''' </summary>
    ''' <param name="revLaw">start평가조문(추가조문인 경우 start평가조문에 조문내용스트링을 통해 개정문을 만들어야한다.</param>
    ''' <param name="lawIdx">조문리스트에서의 index</param>
    ''' <param name="isNew">추가조문블럭 여부</param>
    ''' <remarks></remarks>
    Public Overrides Sub setCreation(ByRef revLaw As LawPart, _
                                     ByVal revGroup As RevCommandGroup, _
                                     ByVal commandPart As RevCommandPart, _
                                     ByRef contentsList As List(Of String), _
                                     ByVal lawIdx As Integer, _
                                     ByVal isNew As Boolean)

        '상위함수에서 commnet. 현행법령을 list에 포함시키지않기위해

        Dim item_mno As Integer
        ' When the command is already a root revision, revLaw is ignored and a new TABLE-context
        ' JOMUN part is built instead. IndexParser.ITEM_NO fills item_mno and item_sno from index
        ' text, and the standard symbol is made from those numbers. The new part has no connected
        ' original and gets no INS diff.
        Dim item_sno As Integer

        '생성하는 법령조문일 경우 index파싱이 실패할 수 있으므로 색인개선을 한다.
        If commandPart.m_has_root_rev Then
            ' The index description at lawIdx is used when it exists. For example, with three
            ' descriptions, lawIdx 2 uses the third, while lawIdx 3 falls back to the whole
            ' indication text.
            If commandPart.m_indx_desc_list IsNot Nothing AndAlso commandPart.m_indx_desc_list.Count > lawIdx Then
                Dim newPart As New LawPart
                newPart.m_ctxt_type = LawCommonCd.ContextType.TABLE
                newPart.m_indx_type = LawPartType.JOMUN
                IndexParser.ITEM_NO(commandPart.m_indx_desc_list(lawIdx), newPart.m_indx_type, _
                                    item_mno, _
                                    item_sno)
                newPart.m_item_mno = item_mno
                newPart.m_item_sno = item_sno
                newPart.m_indx_symb = IndexParser. _
                     getIndexStandardSymbol(newPart.m_indx_type, _
                                            newPart.m_item_mno, _
                                            newPart.m_item_sno)
                newPart.m_is_indx_symb_prn = True
                commandPart.m_revv_law_list.Add(newPart)
            Else
                '2012-09-17 추가(별지에서 timezone설정까지 요청하는 경우) commandPart.m_rev_indi.ToString() 추가
                Dim newPart As New LawPart
                newPart.m_ctxt_type = LawCommonCd.ContextType.TABLE
                newPart.m_indx_type = LawPartType.JOMUN
                IndexParser.ITEM_NO(commandPart.m_rev_indi.ToString(), newPart.m_indx_type, _
                                    item_mno, _
                                    item_sno)
                newPart.m_item_mno = item_mno
                newPart.m_item_sno = item_sno
                newPart.m_indx_symb = IndexParser. _
                     getIndexStandardSymbol(newPart.m_indx_type, _
                                            newPart.m_item_mno, _
                                            newPart.m_item_sno)
                newPart.m_is_indx_symb_prn = True
                commandPart.m_revv_law_list.Add(newPart)
            End If
        Else
            ' Without a root revision, this follows the same pairing as setAllRevision and records
            ' an INS diff on both parts.
            If revLaw Is Nothing Then
                Return
            End If
            If revLaw IsNot Nothing AndAlso revLaw.m_is_curr AndAlso revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If

            Dim orgLawPart As LawPart = revLaw
            If revLaw.m_conn_lawi IsNot Nothing Then
                If revLaw.m_is_curr Then
                    revLaw = revLaw.m_conn_lawi
                End If
                orgLawPart = revLaw.m_conn_lawi
            End If

            If Not commandPart.m_curr_law_list.Contains(orgLawPart) Then
                commandPart.m_curr_law_list.Add(orgLawPart)
            End If

            If Not commandPart.m_revv_law_list.Contains(revLaw) Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If

            revLaw.addDiff(LawRevPartType.INS, LawRevPartArea.NORMAL, Nothing)
            orgLawPart.addDiff(LawRevPartType.INS, LawRevPartArea.NORMAL, Nothing)

            '표제부때문에 내용은 있는데 조문번호가 없는경우가 존재함 ex 목차
            '그래서 조문번호를 못찾으면 전체가 다시쓰기가 아니라 조문 추가가 되어버리는 경우가 있다
            If commandPart.m_curr_law_list.Count > 0 AndAlso commandPart.m_curr_law_list(0).m_indx_type = LawPartType.JOMUN AndAlso commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
                commandPart.m_has_root_rev = True
            ElseIf commandPart.m_rev_indi.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
                '별지/별표/서식 아래삽입
                commandPart.m_has_root_rev = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 생성 제 n조 n항을 삭제한다.
    ''' </summary>
    ''' <param name="revLaw">start평가조문.</param>
    ''' <remarks></remarks>
    Public Overrides Sub setDeletion(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart)
        ' Uses the same pairing as the creation path but adds a DEL diff. Unlike setAllRevision
        ' and setCreation, the root flag here depends only on a top-level article, not on the
        ' AsBelowAttached text.
        Try
            If revLaw Is Nothing Then
                Return
            End If

            '상위함수에서 comment.별지같은 것은 현행인 경우가 존재할 수 있음 2012-08-30
            If revLaw.m_is_curr AndAlso revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If

            Dim orgLawPart As LawPart = revLaw
            If revLaw Is Nothing Then
                Return
            End If
            If revLaw.m_conn_lawi IsNot Nothing Then
                If revLaw.m_is_curr Then
                    revLaw = revLaw.m_conn_lawi
                End If
                orgLawPart = revLaw.m_conn_lawi
            End If

            If Not commandPart.m_curr_law_list.Contains(orgLawPart) Then
                commandPart.m_curr_law_list.Add(orgLawPart)
            End If

            If Not commandPart.m_revv_law_list.Contains(revLaw) Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If

            revLaw.addDiff(LawRevPartType.DEL, LawRevPartArea.NORMAL, Nothing)
            orgLawPart.addDiff(LawRevPartType.DEL, LawRevPartArea.NORMAL, Nothing)

            '표제부때문에 내용은 있는데 조문번호가 없는경우가 존재함 ex 목차
            '그래서 조문번호를 못찾으면 전체가 다시쓰기가 아니라 조문 추가가 되어버리는 경우가 있다
            If commandPart.m_curr_law_list.Count > 0 AndAlso commandPart.m_curr_law_list(0).m_indx_type = LawPartType.JOMUN AndAlso commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
                commandPart.m_has_root_rev = True
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' As in getIndexPart, a ThreadInterruptedException ends the method without an error,
            ' while other exceptions propagate.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers a part. The old symbol is replaced by moveIndexDesc in the content and in
    ''' m_indx_else, the symbol is overwritten, and a MOV diff goes onto both parts. The item
    ''' numbers and the matching attached table are then updated to the new symbol.
    ''' </summary>
    Public Overrides Sub setMovement(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        If revLaw Is Nothing Then
            Return
        End If

        '상위함수에서 comment.별지같은 것은 현행인 경우가 존재할 수 있음 2012-08-30
        If revLaw.m_is_curr AndAlso revLaw.m_conn_lawi IsNot Nothing Then
            revLaw = revLaw.m_conn_lawi
        End If

        Dim orgLawPart As LawPart = revLaw
        If revLaw Is Nothing Then
            Return
        End If

        Try
            If revLaw.m_conn_lawi IsNot Nothing Then
                If revLaw.m_is_curr Then
                    revLaw = revLaw.m_conn_lawi
                End If
                orgLawPart = revLaw.m_conn_lawi
            End If

            '[이력.2012-09-20]
            'sample 별표를 추가하는 문단에 같은 인덱스가 존재하는 경우 인덱스를 변환해주지않고
            'sample 별표를 별표 1의 2로 옮겨라 -> sample 별표를 별표 1의2로 변환하는 경우
            '별표 1의2에 대하여 신구대비표 과정에 의해 text매칭이 이루어져 별표 1에 대한 변환이 일어나는데
            '현재파트에 남겨진 변환전 별표 1의 2와 매칭되어 중복되는 결과를 발생시키는 이슈...
            'sample 법령의 경우 본문에 동일한 텍스트가 존재하지않음
            'text매칭 중복오류를 피하기위하여 txt -> html변환과정에서 replaceText & IndexSymbol을 변환한다.

            'comment.부분 text가 등록되는 조문 index가 바뀌기 이전의 index로 text가 유지되는 경우가 존재한다.
            'so "제1조" -> "제1조의2" 인 경우 "제1조제1항"이 "제1조의2제1항"으로 바꿔어야한다.
            If revLaw.m_ctxt_cont IsNot Nothing AndAlso _
                revLaw.m_indx_symb IsNot Nothing AndAlso _
                revLaw.m_indx_symb.Length > 0 Then
                ' This must run before the symbol is overwritten below. For example, the symbol
                ' "제1조" moved to "제1조의2" turns "제1조제1항" in the content into "제1조의2제1항".
                revLaw.m_ctxt_cont = revLaw.m_ctxt_cont.Replace(revLaw.m_indx_symb, moveIndexDesc)
            End If

            '[2012.-10-15] 색인 변환을 조문내용이 아니라 indx_else에 수행하도록 수정
            If revLaw.m_indx_else IsNot Nothing AndAlso _
                revLaw.m_indx_symb IsNot Nothing AndAlso _
                revLaw.m_indx_symb.Length > 0 Then
                revLaw.m_indx_else = revLaw.m_indx_else.Replace(revLaw.m_indx_symb, moveIndexDesc)
            End If

            ' From here on, m_indx_symb holds the new symbol, which replaceText and ITEM_NO below
            ' read.
            revLaw.m_indx_symb = moveIndexDesc

            If Not commandPart.m_curr_law_list.Contains(orgLawPart) Then
                commandPart.m_curr_law_list.Add(orgLawPart)
            End If

            If Not commandPart.m_revv_law_list.Contains(revLaw) Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If

            revLaw.addDiff(LawRevPartType.MOV, LawRevPartArea.NORMAL, Nothing)
            orgLawPart.addDiff(LawRevPartType.MOV, LawRevPartArea.NORMAL, Nothing)

            ' The old text is taken from the original part, whose symbol this method does not
            ' change, and the new text from the revised part.
            DiffUtils.replaceText(revLaw, orgLawPart.m_indx_symb, revLaw.m_indx_symb, True)

            ' Item numbers are re-derived from the new symbol, and the attached table loop below
            ' copies them.
            IndexParser. _
                ITEM_NO(revLaw.m_indx_symb, revLaw.m_indx_type, _
                        revLaw.m_item_mno, _
                        revLaw.m_item_sno)

            '2012-09-18 추가
            '별표인 경우에 AttachedTable의 list를 변경한다.
            Dim changeLv As AttachedTable
            ' Only the first attached table whose law key equals the command's map key is
            ' renumbered. If no key was set earlier by setCommandMapKey or getIndexPart, nothing
            ' matches and no table changes.
            For Each changeLv In m_rev_core_data.m_bylf_doc_list
                If changeLv.m_law_key = commandPart.m_map_key Then
                    changeLv.RevAttachedTable.No = revLaw.m_item_mno
                    changeLv.RevAttachedTable.SubNo = revLaw.m_item_sno
                    Exit For
                End If
            Next

            '표제부때문에 내용은 있는데 조문번호가 없는경우가 존재함 ex 목차
            '그래서 조문번호를 못찾으면 전체가 다시쓰기가 아니라 조문 추가가 되어버리는 경우가 있다
            If commandPart.m_curr_law_list.Count > 0 AndAlso commandPart.m_curr_law_list(0).m_indx_type = LawPartType.JOMUN AndAlso commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
                ' The root flag depends only on the first current part being a top-level article,
                ' as in setDeletion.
                commandPart.m_has_root_rev = True
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Sub setEtcToHang(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, moveIndexDesc As String)

    End Sub

    Public Overrides Sub setHangToEtc(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, moveIndexDesc As String)

    End Sub
#End Region

#End Region
End Class
