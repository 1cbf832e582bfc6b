' Static helpers that find the counterpart of a LawPart and build index description text. Parts
' form chains through m_prev_lawi and m_next_lawi, have a parent in m_pppp_lawi, and may point to
' a counterpart on the other side through m_conn_lawi, with m_is_curr telling which side a part is
' on. The searches work in two ways: some scan a given list, and others walk the link chain,
' guarded by a visited list or a step cap. Candidates are matched by context type and index type,
' then by main and sub number and same-index order, or by m_sort_indx when the part has no main
' number. Some searches also compare parent chains or a relative position key. The string helpers
' turn parsed index tokens and parent chains into description text for commands.
Imports LawEditor.FrameWork.Com
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class IndexParser

    ''' <summary>
    ''' Line Index를 반환한다.
    ''' </summary>
    ''' <param name="pLaw"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getLawSymbol(ByVal pLaw As LawPart) As String
        ' Returns an empty string unless the part is an index-code part and one of the two
        ' branches below applies.
        Dim s As String = ""

        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then

            ' This normalisation writes back into pLaw, so the part no longer holds Nothing after
            ' the call. With an empty symbol, IndexOf returns 0 and the printed-symbol branch
            ' yields an empty prefix.
            If pLaw.m_indx_symb Is Nothing Then
                pLaw.m_indx_symb = ""
            End If

            '인동일법의 경우 패턴에 따라 결정하여야 한다.
            '예1> 
            '예2>  ※◇
            '예3>  ∞ 대한∞
            '예4>  ▲ 대┗한민┛국▲

            If pLaw.m_is_indx_symb_prn And pLaw.m_ctxt_cont IsNot Nothing And Not pLaw.m_ctxt_cont = "" Then
                ' Returns the content up to and including the first occurrence of the symbol. For
                ' example, content "(1) text" with symbol ")" gives IndexOf 2, plus length 1, so
                ' the result is Substring(0, 3) = "(1)".
                s = pLaw.m_ctxt_cont.Substring(0, pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb) + pLaw.m_indx_symb.Length)
            Else

                ' When the symbol is not printed or the content is empty, only Row parts yield a
                ' value, namely the trimmed symbol. Every other index type returns an empty
                ' string.
                If pLaw.m_indx_type = LawPartType.Row Then
                    s = pLaw.m_indx_symb.Trim
                End If

            End If

        End If

        Return s
    End Function


    ''' <summary>
    ''' 이전 JO 항목을 가져온다. 없으면 null
    ''' </summary>
    ''' <param name="pLawPart">현재항목</param>
    ''' <remarks></remarks>
    Public Shared Function getBeforeJoIndex(ByVal pLawPart As LawPart) As LawPart
        ' Walks backward through m_prev_lawi and returns the first earlier part whose index type
        ' is Jo or higher in LawPartType's numeric order. The starting part itself is never
        ' returned.
        Dim cnt As Integer = 0
        Dim allList As New List(Of LawPart)

        Do
            cnt += 1

            ' The visited list ends the walk if the chain loops back on itself. The method then
            ' falls through to return Nothing, as it also does at the start of the chain.
            If allList.Contains(pLawPart) Then
                Exit Do
            End If
            allList.Add(pLawPart)

            If pLawPart.m_prev_lawi IsNot Nothing Then

                ' The test is ">= Jo", so any type numerically above Jo also counts as a stopping
                ' point.
                If pLawPart.m_prev_lawi.m_indx_type >= LawPartType.Jo Then
                    Return pLawPart.m_prev_lawi
                End If


            End If
            pLawPart = pLawPart.m_prev_lawi
        Loop While Not pLawPart Is Nothing


        Return Nothing

    End Function

    ''' <summary>
    ''' 다음 JO 항목을 가져온다. 없으면 null
    ''' </summary>
    ''' <param name="pLawPart">현재항목</param>
    ''' <remarks></remarks>
    Public Shared Function getNextJoIndex(ByVal pLawPart As LawPart) As LawPart

        ' Mirrors getBeforeJoIndex but walks forward through m_next_lawi. It returns Nothing for a
        ' Nothing input, for a cycle, or at the end of the chain.
        If pLawPart Is Nothing Then
            Return Nothing
        End If

        Dim allList As New List(Of LawPart)

        Do

            If allList.Contains(pLawPart) Then
                Exit Do
            End If
            allList.Add(pLawPart)

            If pLawPart.m_next_lawi IsNot Nothing Then

                If pLawPart.m_next_lawi.m_indx_type >= LawPartType.Jo Then
                    Return pLawPart.m_next_lawi
                End If
            End If
            pLawPart = pLawPart.m_next_lawi
        Loop While Not pLawPart Is Nothing


        Return Nothing

    End Function

    Public Shared Function getNextIndex(ByVal indexDesc As String) As String
        Dim nextDesc As String = indexDesc
        ' Only the first run of digits is read. Its integer value, plus one, replaces that run in
        ' the description.
        Dim indexNo As String = System.Text.RegularExpressions.Regex.Match(indexDesc, "[\d]+").Value

        If indexNo.Length > 0 Then
            ' Only the first run of digits is replaced by that run plus one.
            ' "제3조" becomes "제4조", and "제3조의2" becomes "제4조의2". A description without digits is
            ' returned unchanged.
            nextDesc = New System.Text.RegularExpressions.Regex("[\d]+").Replace(indexDesc, UtilString.toInt(indexNo) + 1 & "", 1)
        End If

        Return nextDesc
    End Function


    Public Shared Function findSameIndexLaw(ByVal comparelawList As List(Of LawPart), ByVal pLaw As LawPart, Optional ByRef index As Integer = 0) As List(Of LawPart)
        Dim clsLawList As New List(Of LawPart)

        ' A Nothing or empty candidate list returns Nothing rather than an empty list, so callers
        ' must handle both outcomes.
        If comparelawList Is Nothing OrElse comparelawList.Count = 0 Then
            Return Nothing
        End If


        '대상법령이 입력법령에 대응되는 법령의 것과 같은 경우만 추가
        Dim lstParents As List(Of LawPart) = pLaw.getParentLawList(False, True)

        For Each clsLaw As LawPart In comparelawList
            ' Only candidates with the same context type and index type are considered. All others
            ' are skipped without further checks.
            If clsLaw.m_ctxt_type = pLaw.m_ctxt_type AndAlso clsLaw.m_indx_type = pLaw.m_indx_type Then
                '부모구조의 항목번호, 항목권호, 항목텍스트 비교
                Dim lstParentsC As List(Of LawPart) = clsLaw.getParentLawList(False, True)
                ' Parents are compared pairwise by main number, sub number and index type, and the
                ' first mismatch rejects the candidate. When either chain is Nothing or the
                ' lengths differ, this check is skipped and the candidate is judged by its own
                ' numbers only.
                If lstParents IsNot Nothing AndAlso lstParentsC IsNot Nothing AndAlso lstParents.Count = lstParentsC.Count Then
                    Dim bChk As Boolean = True
                    For i = 0 To lstParentsC.Count - 1
                        If lstParents(i).m_item_mno = lstParentsC(i).m_item_mno And lstParents(i).m_item_sno = lstParentsC(i).m_item_sno And lstParents(i).m_indx_type = lstParentsC(i).m_indx_type Then
                        Else
                            bChk = False
                            Exit For
                        End If
                    Next

                    If bChk = False Then
                        Continue For
                    End If

                End If

                ' A numbered part needs an equal main number, sub number and same-index order. An
                ' unnumbered part (main number 0 or less) is matched by m_sort_indx alone.
                If pLaw.m_item_mno > 0 Then
                    If clsLaw.m_item_mno = pLaw.m_item_mno And clsLaw.m_item_sno = pLaw.m_item_sno And clsLaw.m_same_indx_ordr = pLaw.m_same_indx_ordr Then
                        clsLawList.Add(clsLaw)
                    End If
                Else
                    If clsLaw.m_sort_indx = pLaw.m_sort_indx Then
                        clsLawList.Add(clsLaw)
                    End If
                End If
            End If
            ' The ByRef index advances once per candidate until the first match is added. It
            ' therefore ends as the zero-based position of the first match plus its starting
            ' value. With no match, it equals the starting value plus the list count.
            If clsLawList.Count = 0 Then
                index += 1
            End If

        Next

        Return clsLawList

    End Function

    ''' <summary>
    ''' 항을 찾아서 조사이즈/항사이즈를 리턴한다.
    ''' </summary>
    ''' <param name="reqPartList"></param>
    ''' <param name="inIndexDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getNearestIndexPara(ByVal reqPartList As List(Of LawPart), _
                                          ByVal inIndexDesc As String) As Integer
        Dim retPara As Integer
        Dim lstIndexString As New List(Of String)
        Dim lstIndexType As New List(Of LawEditor.FrameWork.Com.LawPartType)
        Dim indexStr As String
        Dim indexType As LawPartType
        Dim indexMnt As Integer
        Dim indexSntn As Integer

        indexStr = inIndexDesc

        ' The description is split into index tokens, with their types, by PARSE_ITEM_FROM_ROW.
        ' Only the first token is decoded here; the rest are handled by recursing into children.
        PARSE_ITEM_FROM_ROW(inIndexDesc, lstIndexString, lstIndexType)

        ' A description that yields no tokens gives 0, which is also the result when nothing in
        ' the list qualifies.
        If lstIndexString.Count = 0 Then
            Return 0

        End If

        ' Fills indexType, indexMnt and indexSntn from the first token. These are compared against
        ' each part's index type, main number and sub number.
        getIndexInfo(lstIndexString(0), indexType, indexMnt, indexSntn)

        '상위조순회(재귀구현)
        For Each pLaw As LawPart In reqPartList
            Try
                ' Parts of another index type are passed over. The first same-type part that
                ' matches exactly, or lies beyond the target number, ends the loop. This assumes
                ' the list is in ascending number order.
                If pLaw.m_indx_type = indexType Then
                    '조를 찾은 경우
                    If pLaw.m_item_mno = indexMnt And _
                     pLaw.m_item_sno = indexSntn Then
                        ' The token is removed from the local list only. What remains describes
                        ' the path below the matched part.
                        lstIndexString.RemoveAt(0)

                        ' When no tokens are left, or the part has no children, the matched part's
                        ' own m_pos_para is the answer.
                        If lstIndexString.Count = 0 OrElse pLaw.m_child_list Is Nothing OrElse pLaw.m_child_list.Count = 0 Then
                            ' 인지 멤체크하자.
                            retPara = pLaw.m_pos_para
                            Exit For
                        Else
                            '하위조순 역시 해당항까지 온것임
                            Dim childList As String = ""
                            ' The remaining tokens are joined back into one string because the
                            ' recursive call parses its input afresh.
                            For Each _index As String In lstIndexString
                                childList = childList & _index
                            Next
                            Dim tmpParaNo As Integer = getNearestIndexPara(pLaw.m_child_list, childList)
                            ' A child result of 0 means nothing under this part qualified, so the
                            ' parent's m_pos_para is used instead.
                            If tmpParaNo > 0 Then
                                retPara = tmpParaNo
                                Exit For
                            Else
                                retPara = pLaw.m_pos_para
                                Exit For
                            End If

                        End If
                    ElseIf pLaw.m_item_mno > indexMnt Or _
                        (pLaw.m_item_mno = indexMnt And pLaw.m_item_sno > indexSntn) Then

                        '찾는조보다 크면 해당항으로 봄.
                        retPara = pLaw.m_pos_para
                        ' No exact match exists, so the first same-type part with a larger number
                        ' stands in. For example, searching for article 3 in articles 2 and 4
                        ' skips 2 (2 < 3) and returns article 4's m_pos_para.
                        Exit For

                    End If

                End If

            Catch ex As Exception
                Throw ex
            End Try
        Next

        Return retPara
    End Function


    ''' <summary>
    ''' pIndexDesc 로 Law를 찾아 반환한다.
    ''' </summary>
    ''' <param name="pIndexDesc"></param>
    ''' <param name="reqPartList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexPart(ByVal reqPartList As List(Of LawPart), ByVal indexDesc As String) As LawPart
        Dim lstIndexString As New List(Of String)
        Dim lstIndexType As New List(Of LawEditor.FrameWork.Com.LawPartType)

        ' Tokens are produced the same way as in getNearestIndexPara, and the list overload then
        ' resolves them.
        PARSE_ITEM_FROM_ROW(indexDesc, lstIndexString, lstIndexType)


        Return getIndexPart(reqPartList, lstIndexString)

    End Function

    Public Shared Function getIndexPart(ByVal reqPartList As List(Of LawPart), ByVal pIndexDescList As List(Of String)) As LawPart
        Try
            ' The list passed in is consumed. Each matched token is removed from the caller's
            ' list, so its contents change after the call.
            If pIndexDescList Is Nothing OrElse pIndexDescList.Count = 0 Then
                Return Nothing
            End If

            '상위조순회(재귀구현)
            For idx As Integer = 0 To reqPartList.Count - 1
                Dim pLaw As LawPart = reqPartList(idx)
                ' A part matches when the description rebuilt from its index type, main number and
                ' sub number equals the current first token.
                If getIndexDesc(pLaw.m_indx_type, pLaw.m_item_mno, pLaw.m_item_sno) = pIndexDescList(0) Then
                    pIndexDescList.RemoveAt(0)

                    If pIndexDescList.Count = 0 Then
                        '원문대비 주체 확인 - 은행법 제16조제2항  JO012002 ->  JO0120020010
                        '더이상 찾을것이 없으면 종료.
                        Return pLaw
                    End If
                End If
            Next

        Catch ex As Exception
            ' Any exception is logged and swallowed, and the method returns Nothing. Callers
            ' cannot tell a failure apart from "not found".
            UtilLog.DateLog(ex)
        End Try
        '찾았는데 없다면...

        Return Nothing

    End Function


    ''' <summary>
    '''  현 항목의 같은 부분의 다음(forwardToNext=true) 또는 이전(forwardToNext=false) 항목을 찾아 반환한다.
    ''' </summary>
    ''' <param name="curPart">현재항목</param>
    ''' <param name="forwardToNext">항목의 전후 방향 : 전 -> forwardToNext=false, 후 -> forwardToNext=true(Default)</param>
    ''' <remarks></remarks>
    Public Shared Function getNextSameIndex(ByVal lawPartList As List(Of LawPart), ByVal curPart As LawPart, Optional ByVal forwardToNext As Boolean = True) As LawPart
        Dim hdIndex As Integer = 0
        Dim beforeIndex As LawPart = Nothing
        ' A part qualifies when it has the same context type as curPart. For index-code parts, it
        ' must also have the same index type.
        If forwardToNext = True Then
            Dim isHead As Boolean = False

            For Each lawitem As LawPart In lawPartList
                ' isHead becomes true only after curPart is seen, so the first qualifying part
                ' after it is returned. If curPart is absent or is the last qualifying part, the
                ' result is Nothing.
                If isHead AndAlso lawitem.m_ctxt_type = curPart.m_ctxt_type Then
                    If curPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then

                        If lawitem.m_indx_type = curPart.m_indx_type Then

                            Return lawitem

                        End If
                    Else
                        Return lawitem
                    End If
                End If
                If lawitem.Equals(curPart) Then

                    isHead = True

                End If
            Next
            Return Nothing

        Else
            ' Walking backward means remembering the last qualifying part seen before curPart.
            ' That part is returned on reaching curPart, or Nothing if there was none.
            For Each obj As LawPart In lawPartList
                If obj.Equals(curPart) Then

                    Return beforeIndex
                End If
                If obj.m_ctxt_type = curPart.m_ctxt_type Then
                    If curPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        If obj.m_indx_type = curPart.m_indx_type Then
                            beforeIndex = obj
                        End If
                    Else
                        beforeIndex = obj
                    End If
                End If

            Next


            ' Reached only when curPart is not in the list at all.
            Return Nothing
        End If
    End Function

    ''' <summary>
    '''  현 항목의 같은 부분의 다음 또는 이전 항목을 찾아 반환한다.
    ''' </summary>
    ''' <param name="curPart">현재항목</param>
    ''' <param name="forwardToNext">항목의 전후 방향 : 전 -> forwardToNext=false, 후 -> forwardToNext=true(Default)</param>
    ''' <remarks></remarks>
    Public Shared Function getNextSameIndex(ByVal curPart As LawPart, Optional ByVal forwardToNext As Boolean = True) As LawPart
        Dim hdIndex As Integer = 0

        Dim targetPart As LawPart = Nothing

        ' Uses the same qualifying rule as the list overload, but follows the m_next_lawi or
        ' m_prev_lawi links from curPart instead of scanning a list.
        If forwardToNext Then
            targetPart = curPart.m_next_lawi

        Else
            targetPart = curPart.m_prev_lawi

        End If

        Do While targetPart IsNot Nothing

            If targetPart.m_ctxt_type = curPart.m_ctxt_type Then
                If curPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    If targetPart.m_indx_type = curPart.m_indx_type Then
                        Return targetPart
                    End If
                Else
                    Return targetPart
                End If
            End If

            ' The counter grows after each non-matching candidate, and the walk stops once it
            ' exceeds 10. At most 11 linked parts are examined, so a match further away returns
            ' Nothing.
            hdIndex = hdIndex + 1
            If hdIndex > 10 Then
                Exit Do
            End If

            If forwardToNext Then
                targetPart = targetPart.m_next_lawi
            Else
                targetPart = targetPart.m_prev_lawi
            End If

        Loop

        Return Nothing
    End Function


    ''' <summary>
    ''' 인지 주어진 법령목록에서 같은 면의 같은 위치에 있는 파트리스트를 가져온다.
    ''' </summary>
    ''' <param name="compLawList">찾을 목록</param>
    ''' <param name="pLaw">타겟</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSameIndex(ByVal compLawList As List(Of LawPart), ByVal pLaw As LawPart) As LawPart

        Dim differFg As Boolean = False
        '같은위치값 : (항번호 * 100 ) + 호번호
        Dim tgtPos As Integer = (pLaw.m_pos_list * 100) + pLaw.m_pos_para
        Dim compPos As Integer = 0
        Dim beforePart As LawPart = Nothing

        If pLaw.m_pppp_lawi IsNot Nothing Then
            tgtPos = tgtPos - ((pLaw.m_pppp_lawi.m_pos_list * 100) + pLaw.m_pppp_lawi.m_pos_para)
        End If

        For Each compLaw As LawPart In compLawList
            '현재조문과의 위치값 비교
            compPos = (compLaw.m_pos_list * 100) + compLaw.m_pos_para
            ' Each candidate's key is made relative to its own parent in the same way, so parts
            ' under different parents are compared by offset.
            If compLaw.m_pppp_lawi IsNot Nothing Then
                compPos = compPos - ((compLaw.m_pppp_lawi.m_pos_list * 100) + compLaw.m_pppp_lawi.m_pos_para)
            End If

            ' Candidates whose connected part carries any MOVE_REVT user intent are excluded from
            ' the search entirely.
            If compLaw.m_conn_lawi IsNot Nothing AndAlso compLaw.m_conn_lawi.m_user_indt_list IsNot Nothing AndAlso compLaw.m_conn_lawi.m_user_indt_list.Count > 0 Then
                Dim chkFg As Boolean = False    '이동관련 탐색 
                For Each objIndt As UserIntent In compLaw.m_conn_lawi.m_user_indt_list
                    If objIndt.LawIntentRevPartType = LawRevPartType.MOVE_REVT Then
                        chkFg = True
                        Exit For
                    End If
                Next
                If chkFg = True Then
                    Continue For
                End If
            End If


            ' Among candidates that sameIndexAs accepts, an equal relative key wins at once.
            If compLaw.sameIndexAs(pLaw) Then
                If tgtPos = compPos Then
                    Return compLaw
                End If

                ' Otherwise the candidate with the smallest absolute key difference is kept. On a
                ' tie the earlier candidate stays, because the replacement test is strict.
                If beforePart Is Nothing Then
                    beforePart = compLaw

                Else

                    Dim beforePos As Integer = (beforePart.m_pos_list * 100) + beforePart.m_pos_para
                    If beforePart.m_pppp_lawi IsNot Nothing Then
                        beforePos = beforePos - ((beforePart.m_pppp_lawi.m_pos_list * 100) + beforePart.m_pppp_lawi.m_pos_para)
                    End If
                    '이전 거리차이와 비교한다.

                    If Math.Abs(tgtPos - beforePos) > Math.Abs(tgtPos - compPos) Then
                        beforePart = compLaw
                    End If

                End If

            End If

        Next

        ' Nothing is returned only when no candidate passed sameIndexAs.
        If beforePart IsNot Nothing Then
            Return beforePart
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 인지 주어진 법령목록에서 같은 면의 같은 위치에 있는 파트리스트를 가져온다.
    ''' </summary>
    ''' <param name="pLaw">타겟</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSameIndex(ByVal pLaw As LawPart) As LawPart

        Dim compPart As LawPart = Nothing
        Dim tgtPart As LawPart = pLaw

        Dim nextCnt As Integer = 0
        '찾기위해 다음항목을 이동하면서 찾기.
        Do

            If tgtPart.m_conn_lawi IsNot Nothing Then
                compPart = tgtPart.m_conn_lawi
                Exit Do
            End If

            nextCnt = nextCnt + 1
            If nextCnt > 200 Then
                Exit Do
            End If

            If tgtPart.m_next_lawi Is Nothing Then
                Exit Do
            End If
            tgtPart = tgtPart.m_next_lawi
        Loop
        ' When the forward walk found no counterpart, the backward walk starts from where the
        ' forward walk stopped, not from pLaw.
        If compPart Is Nothing Then
            nextCnt = 0
            '찾기위해 이전항목을 이동하면서 찾기.
            Do

                If tgtPart.m_conn_lawi IsNot Nothing Then
                    compPart = tgtPart.m_conn_lawi
                    Exit Do
                End If

                nextCnt = nextCnt + 1
                If nextCnt > 200 Then
                    Exit Do
                End If

                If tgtPart.m_prev_lawi Is Nothing Then
                    Exit Do
                End If
                tgtPart = tgtPart.m_prev_lawi

            Loop
        End If

        nextCnt = 0
        '동일문서내는 정순, 역순상관없이 첫번째 찾은 해당조문을 찾는다.
        Do
            If compPart Is Nothing Then
                Exit Do
            End If
            If compPart.m_prev_lawi Is Nothing Then
                Exit Do
            Else
                nextCnt = nextCnt + 1
                If nextCnt > 200 Then
                    Exit Do
                End If
                compPart = compPart.m_prev_lawi
            End If

        Loop

        If compPart Is Nothing Then
            Return Nothing
        End If


        Dim sameIndex As Boolean = False
        Dim compPos As Integer = 0
        Dim beforePart As LawPart = Nothing

        '같은위치값 : (항번호 * 100 ) + 호번호
        Dim tgtPos As Integer = (pLaw.m_pos_list * 100) + pLaw.m_pos_para

        If pLaw.m_pppp_lawi IsNot Nothing Then
            tgtPos = tgtPos - ((pLaw.m_pppp_lawi.m_pos_list * 100) + pLaw.m_pppp_lawi.m_pos_para)
        End If

        nextCnt = 0
        '반복하면서 
        Do
            If compPart.sameIndexAs(pLaw) Then
                Return compPart
            End If

            If compPart.m_next_lawi Is Nothing Then
                Exit Do
            End If
            nextCnt = nextCnt + 1
            If nextCnt > 2000 Then
                Exit Do
            End If

            compPart = compPart.m_next_lawi
        Loop

        ' beforePart is never assigned in this overload, so reaching this point means no match and
        ' Nothing is returned.
        If beforePart IsNot Nothing Then
            Return beforePart
        End If

        Return Nothing

    End Function

    Public Shared Function findSameIndex(ByVal inLaw As LawPart, ByVal compLaw As LawPart, ByRef sameDepth As Integer) As LawPart
        Dim baseParents As New List(Of LawPart)
        Dim targetParents As New List(Of LawPart)
        Dim retSameIndexedLaw As LawPart = Nothing
        Dim baseParts As LawPart
        Dim targetPart As LawPart

        Try
            ' When the two parts belong to different sides (m_is_curr differs) and compLaw has a
            ' connected part, the connected part is used. This puts both parent chains on the same
            ' side before they are compared. A moved part's counterpart stands at another index, so
            ' it is never taken for the same part, here or in the loop below.
            If inLaw.m_is_curr <> compLaw.m_is_curr AndAlso compLaw.m_conn_lawi IsNot Nothing AndAlso Not DiffUtils.hasDiffType(compLaw, LawRevPartType.MOVE_REVT) Then
                compLaw = compLaw.m_conn_lawi
            End If

            ' Both parent chains are compared level by level up to the shorter length. idx is the
            ' depth reported back through sameDepth.
            baseParents = inLaw.getParentLawList(True, True)
            targetParents = compLaw.getParentLawList(True, True)
            '문서의 구조를 비교
            For idx As Integer = 0 To Math.Min(baseParents.Count, targetParents.Count) - 1
                baseParts = baseParents(idx)
                targetPart = targetParents(idx)

                '동일파트가 아니면 컨넥트파트 비교
                If Not baseParts.Equals(targetPart) Then
                    ' When the parts at a level differ, the target's counterpart is tried unless
                    ' the target was moved. If they still differ, the comparison stops at this
                    ' level.
                    If targetPart.m_conn_lawi IsNot Nothing AndAlso Not DiffUtils.hasDiffType(targetPart, LawRevPartType.MOVE_REVT) Then
                        targetPart = targetPart.m_conn_lawi
                    End If
                    If Not baseParts.Equals(targetPart) Then
                        '찾지못했으면 종료.
                        Exit For
                    End If
                End If

                ' Each level that passes records itself, so the deepest passing level wins.
                ' sameDepth is left untouched when no level passes.
                If baseParts.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    '엔터필드의 경우
                    '인덱스 심볼 출력여부에 체크추가
                    If (baseParts.Equals(targetPart) OrElse (baseParts.m_conn_lawi IsNot Nothing AndAlso baseParts.m_conn_lawi.Equals(targetPart))) _
                     AndAlso _
                         ((baseParts.m_is_indx_symb_prn And targetPart.m_is_indx_symb_prn) _
                        OrElse (DiffUtils.hasDiffType(baseParts, LawRevPartType.Jo)) _
                        OrElse (baseParts.m_indx_type = LawPartType.Jo OrElse baseParts.m_indx_type = LawPartType.Row OrElse baseParts.m_indx_type = LawPartType.MO)) Then
                        '동일조문인 상태에서 인지 또는 조,번호출력이 동일하면.
                        '조가 비교대상자임.
                        ' 결과를 받으면 동일 인덱스번에서 찾으려 과거처리되었으나 이전버전처럼 조 단위로 처리하기 위해 
                        '종결조건을 삭제함.
                        sameDepth = idx
                        retSameIndexedLaw = baseParts

                    Else

                        'd결과 다른 인덱스번에서 찾으려 과거처리되었으나 이전버전처럼 조 단위로 처리하기 위해 
                        '종결조건을 삭제함.
                    End If
                ElseIf baseParts.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                    '같은 인지찾기 확인
                    If baseParts.Equals(targetPart) Then
                        sameDepth = idx
                        retSameIndexedLaw = baseParts
                    Else
                        'd결과 다른 인덱스번에서 찾으려 과거처리되었으나 이전버전처럼 조 단위로 처리하기 위해 
                        '종결조건을 삭제함.
                    End If
                ElseIf baseParts.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                    '기준 표에서 대상부분은 셀이 반드시 존재.
                    If TableCellUtils.getCellPart(inLaw) IsNot Nothing AndAlso TableCellUtils.getCellPart(compLaw) IsNot Nothing Then
                        If Not TableCellUtils.getCellPart(inLaw).Equals(TableCellUtils.getCellPart(compLaw)) Then
                            sameDepth = idx
                            retSameIndexedLaw = baseParts
                        End If
                    End If
                ElseIf baseParts.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    If baseParts.Equals(targetPart) Then
                        sameDepth = idx
                        retSameIndexedLaw = baseParts
                    Else
                        '같은셀이 아닌 종결조건
                        'd결과 다른 인덱스번에서 찾으려 과거처리되었으나 이전버전처럼 조 단위로 처리하기 위해 
                        '종결조건을 삭제함.
                    End If
                Else
                    '종결조건 불만족이면 종료.
                    Exit For
                End If
            Next

            ' A match found on the current side is swapped for its counterpart, so callers receive
            ' the other side's part whenever one exists.
            If Not retSameIndexedLaw Is Nothing AndAlso retSameIndexedLaw.m_is_curr AndAlso Not retSameIndexedLaw.m_conn_lawi Is Nothing Then
                retSameIndexedLaw = retSameIndexedLaw.m_conn_lawi
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return retSameIndexedLaw
    End Function
    ''' <summary>
    ''' 같은 로의 법령목록을 구한다.
    ''' </summary>
    ''' <param name="comparelawList"></param>
    ''' <param name="pLaw"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function findSameIndexList(ByVal comparelawList As List(Of LawPart), ByVal pLaw As LawPart) As List(Of LawPart)
        ' Unlike findSameIndexLaw, this checks neither context type nor parents, and it returns an
        ' empty list rather than Nothing when nothing matches.
        Dim clsResultList As New List(Of LawPart)
        For Each clsLaw As LawPart In comparelawList

            If clsLaw.m_indx_type = pLaw.m_indx_type Then

                If pLaw.m_item_mno > 0 Then
                    ' The strict match needs the same main number, sub number and same-index
                    ' order. When pLaw carries a Part diff type, equal main and sub numbers are
                    ' enough, so a pasted part with a different order still matches.
                    If clsLaw.m_item_mno = pLaw.m_item_mno And clsLaw.m_item_sno = pLaw.m_item_sno And clsLaw.m_same_indx_ordr = pLaw.m_same_indx_ordr Then
                        clsResultList.Add(clsLaw)
                    ElseIf DiffUtils.hasDiffType(pLaw, LawRevPartType.Part, Nothing, Nothing) AndAlso clsLaw.m_item_mno = pLaw.m_item_mno And clsLaw.m_item_sno = pLaw.m_item_sno Then
                        '노트 옮김(외교관계에관한비엔나협약 제2조 1. :기안문서에서 한 건 이동되고 붙여넣기한 경우)
                        clsResultList.Add(clsLaw)
                    End If
                Else
                    ' Unnumbered parts are matched by m_sort_indx alone.
                    If clsLaw.m_sort_indx = pLaw.m_sort_indx Then
                        clsResultList.Add(clsLaw)
                    End If
                End If
            End If

        Next

        Return clsResultList

    End Function

    Public Shared Function findSameIndexSiblingList(ByVal comparelaw As LawPart, ByVal pLaw As LawPart, Optional ByRef index As Integer = 0) As List(Of LawPart)
        Dim clsSameIdxList As New List(Of LawPart)
        Dim clsLaw As LawPart
        Dim clsTmp As LawPart
        Dim loopCnt As Integer = 0

        Try
            If comparelaw Is Nothing Then
                Return Nothing
            End If
            '같은 조에 속하는 것만 찾기로 조건을 제한하다가
            '연속된 건수 조건으로 수정함.
            clsLaw = comparelaw
            loopCnt = 0
            Do While clsLaw.m_prev_lawi IsNot Nothing

                loopCnt = loopCnt + 1
                If loopCnt > 1000 Then
                    Exit Do
                End If

                If comparelaw.m_pppp_lawi IsNot Nothing AndAlso comparelaw.m_pppp_lawi.Equals(clsLaw.m_prev_lawi) Then
                    Exit Do
                End If

                If comparelaw.m_ctxt_type <> clsLaw.m_prev_lawi.m_ctxt_type Then
                    Exit Do
                End If

                clsLaw = clsLaw.m_prev_lawi
            Loop

            clsTmp = clsLaw
            loopCnt = 0
            ' Next, it walks forward from that start to the end of the chain, capped at 1000
            ' parts. This walk does not stop where the run's context type changes, so later parts
            ' of the same types are also collected.
            Do While clsTmp IsNot Nothing
                loopCnt = loopCnt + 1
                If loopCnt > 1000 Then
                    Exit Do
                End If

                ' Candidates need pLaw's context type and index type. pLaw itself, its own
                ' counterpart, and parts already collected are all excluded.
                If clsTmp.m_ctxt_type = pLaw.m_ctxt_type AndAlso clsTmp.m_indx_type = pLaw.m_indx_type AndAlso Not pLaw.Equals(clsTmp) Then
                    '동일부모가 아니면 동일법령 내포배제
                    If Not (pLaw.m_conn_lawi IsNot Nothing AndAlso pLaw.m_conn_lawi.Equals(clsTmp)) Then
                        If Not clsSameIdxList.Contains(clsTmp) Then
                            ' Cells are compared through their first content child. The child
                            ' needs equal main number, sub number and order, or just equal numbers
                            ' when that child has a Part diff type. The cells' own sub numbers
                            ' must also match.
                            If pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso clsTmp.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                Dim basicChildLaw As LawPart = TableCellUtils.firstChildContentsLaw(pLaw, True)
                                Dim targetChildLaw As LawPart = TableCellUtils.firstChildContentsLaw(clsTmp, True)
                                If basicChildLaw IsNot Nothing AndAlso targetChildLaw IsNot Nothing AndAlso
                                    clsTmp.m_item_sno = pLaw.m_item_sno Then
                                    If (targetChildLaw.m_item_mno = basicChildLaw.m_item_mno And targetChildLaw.m_item_sno = basicChildLaw.m_item_sno And targetChildLaw.m_same_indx_ordr = basicChildLaw.m_same_indx_ordr) Then
                                        clsSameIdxList.Add(clsTmp)
                                    ElseIf DiffUtils.hasDiffType(basicChildLaw, LawRevPartType.Part, Nothing, Nothing) _
                                        AndAlso targetChildLaw.m_item_mno = basicChildLaw.m_item_mno And targetChildLaw.m_item_sno = basicChildLaw.m_item_sno Then
                                        clsSameIdxList.Add(clsTmp)
                                    End If
                                End If

                            ElseIf pLaw.m_item_mno > 0 Then
                                If clsTmp.m_item_mno = pLaw.m_item_mno And clsTmp.m_item_sno = pLaw.m_item_sno And clsTmp.m_same_indx_ordr = pLaw.m_same_indx_ordr Then
                                    clsSameIdxList.Add(clsTmp)
                                ElseIf DiffUtils.hasDiffType(pLaw, LawRevPartType.Part, Nothing, Nothing) AndAlso clsTmp.m_item_mno = pLaw.m_item_mno And clsTmp.m_item_sno = pLaw.m_item_sno Then
                                    '노트 옮김(외교관계에관한비엔나협약 제2조 1. :기안문서에서 한 건 이동되고 붙여넣기한 경우)
                                    clsSameIdxList.Add(clsTmp)
                                End If
                            Else
                                If clsTmp.m_sort_indx = pLaw.m_sort_indx Then
                                    clsSameIdxList.Add(clsTmp)
                                End If
                            End If
                        End If
                    End If

                End If

                clsTmp = clsTmp.m_next_lawi

                ' index counts the parts walked before the first match, giving that match's
                ' zero-based offset from the run start. With no match it counts every part walked.
                If clsSameIdxList.Count = 0 Then
                    index += 1
                End If
            Loop
        Catch ex As Exception
            Throw ex
        End Try

        Return clsSameIdxList

    End Function

    Public Shared Function hasSameIndexLaw(ByVal compareLawList As List(Of LawPart), ByVal pLaw As LawPart) As Boolean

        ' A missing list, or a part that is neither index code nor unformal index code, counts as
        ' found. This way, only index parts can report a missing counterpart.
        If compareLawList Is Nothing Or (pLaw.m_ctxt_type <> LawCommonCd.ContextType.IndexCode And pLaw.m_ctxt_type <> LawCommonCd.ContextType.UnformalIndexCode) Then
            Return True
        End If


        For Each tgtlaw As LawPart In compareLawList

            If tgtlaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                ' Targets of type HA with blank content are ignored. Because the target must be
                ' index code and share pLaw's context type, an unformal-index pLaw never matches
                ' and gets False.
                If (tgtlaw.m_indx_type <> LawPartType.HA OrElse (Not tgtlaw.m_ctxt_cont Is Nothing AndAlso tgtlaw.m_ctxt_cont.Trim.Length > 0)) _
                    AndAlso tgtlaw.m_ctxt_type = pLaw.m_ctxt_type _
                        AndAlso tgtlaw.m_indx_type = pLaw.m_indx_type _
                        AndAlso tgtlaw.m_item_mno = pLaw.m_item_mno _
                        AndAlso tgtlaw.m_item_sno = pLaw.m_item_sno Then

                    ' When a matching first paragraph has no printed symbol and an empty
                    ' m_indx_else, the answer is False at once, without checking further targets.
                    If tgtlaw.m_indx_type = LawPartType.HA AndAlso tgtlaw.m_item_mno = 1 AndAlso tgtlaw.m_is_indx_symb_prn = False Then
                        '제1항인데 인덱스심볼제외항일경우 다른상황이 있을것으로판단.
                        If tgtlaw.m_indx_else Is Nothing OrElse tgtlaw.m_indx_else.Trim.Length = 0 Then
                            Return False
                        End If
                    End If
                    ' For index types 7 through 10, a missing upper cell index on either side
                    ' gives False. So does an equal upper cell index. A different upper cell index
                    ' moves on to the next target.
                    If pLaw.m_indx_type >= 7 And pLaw.m_indx_type < 11 Then
                        '표 행,열,보조열,헤더 이면 같은 인덱스번호가 없을것이나. 
                        If pLaw.m_cell_uppr_indx Is Nothing OrElse tgtlaw.m_cell_uppr_indx Is Nothing Then
                            Return False
                        End If
                        If pLaw.m_cell_uppr_indx.Trim.Equals(tgtlaw.m_cell_uppr_indx.Trim) Then
                            Return False
                        Else
                            Continue For
                        End If

                    End If
                    ' Any other matching target means a part with the same index exists.
                    Return True

                End If

            End If
        Next
        Return False
    End Function

    Public Shared Function findSameIndexLaw(ByVal comparelaw As LawPart, ByVal IdxType As LawPartType, _
                                            ByVal IdxNo As Integer, ByVal IdxSubNo As Integer) As List(Of LawPart)
        Dim clsSameIdxList As New List(Of LawPart)
        If comparelaw Is Nothing Then
            Return Nothing
        End If

        Dim clsLaw As LawPart = comparelaw
        Dim lstChecked As New List(Of LawPart)
        lstChecked.Add(clsLaw)
        ' Rewinds to the head of the chain. lstChecked stops the rewind if a link loops back to a
        ' part already visited.
        Do While clsLaw.m_prev_lawi IsNot Nothing
            clsLaw = clsLaw.m_prev_lawi
            If lstChecked.Contains(clsLaw) Then
                Exit Do
            End If
            lstChecked.Add(clsLaw)
        Loop

        Dim clsTmp As LawPart = clsLaw
        lstChecked = New List(Of LawPart)
        lstChecked.Add(clsTmp)
        ' Collects every index-code part in the whole chain with the given type, main number and
        ' sub number. The walk ends at the chain's end or on revisiting a part.
        Do While clsTmp IsNot Nothing
            If clsTmp.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso clsTmp.m_indx_type = IdxType AndAlso clsTmp.m_item_mno = IdxNo And clsTmp.m_item_sno = IdxSubNo Then
                clsSameIdxList.Add(clsTmp)
            End If

            clsTmp = clsTmp.m_next_lawi

            If lstChecked.Contains(clsTmp) Then
                Exit Do
            End If
            lstChecked.Add(clsTmp)
        Loop

        Return clsSameIdxList

    End Function


    Public Shared Function splitIndexDescInCommand(ByVal inIndexDesc As String) As String
        Dim trimIndexDesc As String
        Dim returnIndexDesc As String

        trimIndexDesc = inIndexDesc.Trim
        ' A command that starts with "같은" and has more than two space-separated words loses its
        ' first two words. For example, "같은 X 제3조 중" becomes "제3조 중". Replace removes every
        ' occurrence of that two-word prefix, not only the leading one.
        If trimIndexDesc.StartsWith("같은") And trimIndexDesc.Split(" "c).Length > 2 Then
            returnIndexDesc = trimIndexDesc.Replace("같은 " & trimIndexDesc.Split(" "c)(1) & " ", "")

        Else
            returnIndexDesc = trimIndexDesc

        End If

        returnIndexDesc = returnIndexDesc.Trim

        '2) 대상"법       제"의 경우 처리
        If (returnIndexDesc.Contains("(") And returnIndexDesc.Contains(")") And (returnIndexDesc.LastIndexOf(")") - returnIndexDesc.LastIndexOf("(") > 3)) Then

            returnIndexDesc = returnIndexDesc.Substring(0, returnIndexDesc.LastIndexOf("(")) + returnIndexDesc.Substring(returnIndexDesc.LastIndexOf("(") + 1)

        End If

        ' Only the text before the first remaining space is returned. For example, "제3조 중" yields
        ' "제3조".
        If returnIndexDesc.Trim.Contains(" ") Then
            returnIndexDesc = returnIndexDesc.Trim.Substring(0, returnIndexDesc.Trim.IndexOf(" "))
        End If

        Return returnIndexDesc

    End Function
    ''' <summary>
    ''' 인지 전체 인덱스 설명 (타법개정문 조사용)
    ''' </summary>
    ''' <param name="innn_law_item">LawPart</param>
    ''' <param name="opt_prn_etc_yn"> ≫  제1항 인 경우(인덱스 심볼 없는 경우) 제  포함</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function getFullIndexDesc(ByVal innn_law_item As LawPart _
                                  , Optional ByVal opt_prn_etc_yn As Boolean = False) As String
        ' 전체 인덱스 설명 (타법개정문 조사용)
        Dim returnDesc As String = ""

        ' Concatenates the index description of every part that getParentLawList(True, True)
        ' returns, in that list's order.
        For Each pLawPart As LawPart In innn_law_item.getParentLawList(True, True)
            ' A first paragraph whose symbol is not printed adds nothing, unless opt_prn_etc_yn
            ' asks for the literal "제1항".
            If pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLawPart.m_indx_type = LawPartType.HA AndAlso pLawPart.m_item_mno = 1 AndAlso pLawPart.m_is_indx_symb_prn = False Then

                If opt_prn_etc_yn Then
                    returnDesc = returnDesc & "제1항"
                End If

            Else
                returnDesc = returnDesc & getLawIndexDesc(pLawPart, False, False)
            End If

        Next

        Return returnDesc

    End Function
    ''' <summary>
    ''' Get Parent index Desc
    ''' </summary>
    ''' <param name="pLaw">LawPart</param>
    ''' <param name="printEtcPrintYN">  제1항 인 경우(인덱스 심볼 없는 경우) 제  포함</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function getParentIndexDesc(ByVal pLaw As LawPart,
        Optional ByVal printEtcPrintYN As Boolean = False) As String


        Dim returnDesc As String = ""

        ' Each entry contributes its parent's description, not its own.
        For Each pLawPart As LawPart In pLaw.getParentLawList(True, True)

            ' An entry without a parent resets the whole result to "본문", discarding anything
            ' already built. The placeholder is cleared again as soon as a later entry's parent
            ' adds a description.
            If pLawPart.m_pppp_lawi Is Nothing Then
                returnDesc = "본문"
                Continue For
            ElseIf pLawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLawPart.m_pppp_lawi.m_indx_type = LawPartType.HA AndAlso pLawPart.m_pppp_lawi.m_item_mno = 1 AndAlso pLawPart.m_pppp_lawi.m_is_indx_symb_prn = False Then

                ' A hidden first-paragraph parent adds "제1항" only when printEtcPrintYN is set. It
                ' does not clear a pending "본문" placeholder.
                If printEtcPrintYN Then
                    returnDesc = returnDesc & "제1항"
                End If

            Else
                If returnDesc = "본문" Then
                    returnDesc = ""
                End If
                returnDesc = returnDesc & getLawIndexDesc(pLawPart.m_pppp_lawi, False, False)
            End If

        Next

        Return returnDesc

    End Function

    Public Shared Function MAKE_CONN_ITEM_REVL_INDI(ByVal innn_desc_list As List(Of String)) As String
        Dim retv_desc As String
        Dim retv_desc_tmp As String = ""

        retv_desc_tmp = ""
        retv_desc = ""

        ' An empty list gives an empty string. A single item is returned as is.
        If innn_desc_list.Count = 1 Then
            retv_desc = retv_desc + innn_desc_list(0)
        ElseIf innn_desc_list.Count = 2 Then
            ' Two items are joined as: first item, one space, ConnectLastAnd, a space, then the
            ' trimmed second item. The space after the first item is added only when it does not
            ' already end with one.
            retv_desc = retv_desc + innn_desc_list(0)
            If Not retv_desc.ToString.EndsWith(" ") Then
                retv_desc = retv_desc + " "
            End If

            retv_desc = retv_desc + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd
            retv_desc = retv_desc + " "
            retv_desc = retv_desc + innn_desc_list(1).Trim()

        ElseIf innn_desc_list.Count > 2 Then
            ' For three or more items, trailing spaces are trimmed before each ConnectMidAnd. A
            ' space is ensured before ConnectLastAnd, and these items are not trimmed. For
            ' example, ["A","B","C"] gives "A" + ConnectMidAnd + " B " + ConnectLastAnd + " C".
            For lc_idx As Integer = 0 To innn_desc_list.Count - 1
                If lc_idx > 0 Then
                    If lc_idx = innn_desc_list.Count - 1 Then
                        If Not retv_desc.EndsWith(" ") Then
                            retv_desc = retv_desc + " "
                        End If
                        retv_desc = retv_desc + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd + " "
                    Else
                        retv_desc_tmp = ""
                        retv_desc_tmp = retv_desc

                        If retv_desc_tmp.EndsWith(" ") Then
                            retv_desc = UtilString.TrimRight(retv_desc_tmp)
                        End If

                        retv_desc = retv_desc + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd + " "

                    End If
                End If
                retv_desc = retv_desc + innn_desc_list(lc_idx)
            Next

        End If
        retv_desc_tmp = retv_desc

        Return retv_desc_tmp

    End Function

End Class
