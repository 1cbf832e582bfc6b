Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports System.Convert


Partial Public Class IndexParser

    ''' <summary>
    ''' 조문내부 시작-끝 항목까지의 모든 인덱스를 추출한다.(제 20조 제 1 항 ~ 제 2항 제 2호 까지일 경우에는 '제2항의 1' 과 '제2항의 2'를 리턴한다.)
    ''' </summary>
    ''' <param name="fromINdexDesc"></param>
    ''' <param name="toIndexDesc"></param>
    ''' <returns>시작~끝 인덱스 출력명 구성</returns>
    ''' <remarks></remarks>
    Shared Function getIndexDescFromToList(ByVal fromINdexDesc As String, ByVal toIndexDesc As String) As List(Of String)
        Dim rtnArrayList As New List(Of String)

        Try
            Dim toIndexArray As New List(Of String)
            Dim toContTypeArray As New List(Of LawPartType)

            Dim fromIndexArray2 As New List(Of String)
            Dim fromContTypeArray2 As New List(Of LawPartType)

            PARSE_ITEM_FROM_ROW(fromINdexDesc, fromIndexArray2, fromContTypeArray2) 'from index 분해

            PARSE_ITEM_FROM_ROW(toIndexDesc, toIndexArray, toContTypeArray) 'to index 분해


            Dim fromParentIndexNm As String = ""

            ' The shared prefix is built from every element of the end reference except its last
            ' one. The start reference contributes only its last element.
            If toIndexArray.Count > 1 Then
                For i As Integer = 0 To toIndexArray.Count - 2
                    fromParentIndexNm += toIndexArray(i)
                Next
            End If

            Dim sttType As LawPartType = 0

            Dim s_icnt_1 As Integer
            Dim s_icnt_2 As Integer

            If fromIndexArray2.Count > 0 Then

                ' The level type is read only from the start's last element and is reused to
                ' decode the end's last element. If the start is empty, the type and both start
                ' counts stay 0.
                sttType = getIndexFirstType(fromIndexArray2(fromIndexArray2.Count - 1))

                ITEM_NO(fromIndexArray2(fromIndexArray2.Count - 1), sttType, s_icnt_1, s_icnt_2)
            End If

            Dim e_icnt_1 As Integer
            Dim e_icnt_2 As Integer

            If toIndexArray.Count > 0 Then
                ITEM_NO(toIndexArray(toIndexArray.Count - 1), sttType, e_icnt_1, e_icnt_2)

                ' When the main numbers differ, every main number from start to end is listed
                ' without a branch, and then the end's branches 2 to e_icnt_2 are added. The
                ' start's own branch is ignored. For example, start (1,0) and end (2,3) give 1, 2,
                ' 2-2 and 2-3. If the start is after the end, the list stays empty.
                If s_icnt_1 < e_icnt_1 Then

                    For i As Integer = s_icnt_1 To e_icnt_1
                        Dim indexNm As String = getIndexDesc(sttType, i, 0)
                        rtnArrayList.Add(appendIndexTo(fromParentIndexNm, indexNm))
                    Next

                    If e_icnt_2 > 1 Then
                        For i As Integer = 2 To e_icnt_2
                            Dim indexNm As String = getIndexDesc(sttType, e_icnt_1, i)
                            rtnArrayList.Add(appendIndexTo(fromParentIndexNm, indexNm))
                        Next
                    End If

                ElseIf s_icnt_1 = e_icnt_1 And s_icnt_2 < e_icnt_2 Then

                    For i As Integer = s_icnt_2 To e_icnt_2
                        ' Branch number 1 is never emitted. Branches count from 2, so a start of
                        ' (3,1) to (3,3) yields 3-2 and 3-3.
                        If i <> 1 Then
                            Dim indexNm As String = getIndexDesc(sttType, s_icnt_1, i)
                            rtnArrayList.Add(appendIndexTo(fromParentIndexNm, indexNm))
                        End If
                    Next
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try

        Return rtnArrayList
    End Function

    ''' <summary>
    ''' 판결문 부분을 삭제하거나 이동할 때 
    ''' 업데이트 쿼리 만들 시 부모를 지정해 줘야하는데 
    ''' 부속법령이나 부칙 안에 있는 내용을 업데이트할 때에만
    ''' 목표로 하는 위치정보를 담고 있는 compareLaw 의 상위 항목들 중에 inLAwPart와 종류가 같거나 혹은 숫자가 1 더 증가한 항목중 
    ''' 가장 먼 상위의 부모를 가져온다.
    ''' (예) inLawPart와 198조와 부칙 2조가 같으면, compareLaw의 경우 198조나 부칙 3조 , 혹은 부칙2조, 3조가 삭제되었을 경우 198조의 부칙 2조와 부칙3조가 
    '''       (부모) 부측
    '''       (자식) 제198조
    '''       ------------------------------------------------ 
    '''       (밀려나온 것) 부측2조             ==> inLAwPart (제목수정.부모지정)
    '''       (밀려나온 것) 부측3조     
    ''' </summary>
    ''' <param name="compareLaw">목표로 하는 조문</param>
    ''' <param name="inLawPart">재위치 시키거나 삭제하려는 항목</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getParentPart(ByVal compareLaw As LawPart, ByVal inLawPart As LawPart) As LawPart
        Dim parentList As List(Of LawPart) = compareLaw.getParentLawList(True, True)

        ' Parents are tried from the last list entry to the first, and the first one that
        ' qualifies is returned.
        For i As Integer = parentList.Count - 1 To 0 Step -1
            Dim currentParent As LawPart = CType(parentList.Item(i), LawPart)

            ' A table or cell being moved attaches to the first cell, index or unformal index
            ' parent met, whatever its number.
            If (inLawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Or _
                inLawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode) And _
                (currentParent.m_ctxt_type = LawCommonCd.ContextType.CellCode Or _
                currentParent.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or _
                currentParent.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) Then
                Return currentParent

            ElseIf currentParent.m_ctxt_type = inLawPart.m_ctxt_type And _
               currentParent.m_indx_type = inLawPart.m_indx_type And _
               ((currentParent.m_item_mno + 1 = inLawPart.m_item_mno) Or (currentParent.m_item_mno = inLawPart.m_item_mno And currentParent.m_item_sno < inLawPart.m_item_sno)) Then

                ' When compareLaw itself precedes the moved part, the parent is taken only if its
                ' blank-stripped text equals the moved part's text and compareLaw's text differs.
                If (compareLaw.m_item_mno + 1 = inLawPart.m_item_mno) Or (compareLaw.m_item_mno = inLawPart.m_item_mno And compareLaw.m_item_sno < inLawPart.m_item_sno) Then

                    Dim parentContTemp As String = UtilString.getBlank(currentParent.m_ctxt_cont, True)
                    Dim compareContTemp As String = UtilString.getBlank(compareLaw.m_ctxt_cont, True)
                    Dim inLawContTemp As String = UtilString.getBlank(inLawPart.m_ctxt_cont, True)


                    If parentContTemp = inLawContTemp And Not (compareContTemp = inLawContTemp) Then
                        Return currentParent

                    End If
                Else
                    Return currentParent
                End If
            End If
        Next

        ' Fallback when no numbered match exists: the first cell, index or unformal index parent
        ' in the same order. Returns Nothing if there is none.
        For i As Integer = parentList.Count - 1 To 0 Step -1
            Dim currentParent As LawPart = CType(parentList.Item(i), LawPart)

            If currentParent.m_ctxt_type = LawCommonCd.ContextType.CellCode Or _
               currentParent.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or _
               currentParent.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                Return currentParent
            End If
        Next


        Return Nothing

    End Function

    ''' <summary>
    ''' 목여목 내용의 가장 앞부분이 "다만," "단," 또는 "다만&단," 으로 시작하면 true
    ''' 아니면 false 
    ''' </summary>
    ''' <param name="indexDesc">목여목 내용</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hasConjuction(ByVal indexDesc As String) As Boolean
        Dim duplicateOnlyBlankInFront As Regex = New Regex("(" & PatternDefined.PTTN_CTXT_INDX_CONJECTION & ")$")
        Dim duplicateOnlyInFront As Regex = New Regex("^(" & PatternDefined.PTTN_CTXT_INDX_CONJECTION & ")")


        ' True when the conjunction pattern appears at the very start or at the very end of the
        ' text.
        If duplicateOnlyInFront.IsMatch(indexDesc) Or duplicateOnlyBlankInFront.IsMatch(indexDesc) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 개정이력 문자열에서 날짜가 나오는 첫 줄의 가장 큰 날짜를 리턴한다.
    ''' 줄바꿈, ">", ")", "]" 를 기준으로 줄을 나누며,
    ''' " 이동" 이 들어있는 줄은 무시한다.
    ''' </summary>
    ''' <param name="revisionHistoryDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getRecentHistoryDate(ByVal revisionHistoryDesc As String) As String
        If revisionHistoryDesc.Trim.Length = 0 Then Return ""

        Dim recentDate As String = ""    '가장 최근 날짜 임시 저장 변수 

        Dim reviDateMatchColl As MatchCollection '정부정리 날짜가 있는 위치
        Dim rowNo As Integer '1줄 단위로 날짜가 존재할 경우에 날짜를 찾으며, 줄 위치를 이동시키는 변수
        Dim tempDate As String = "" '반복문 안에서 사용할 임시 날짜 변수 

        ' Closing ">", ")" and "]" split the text like line breaks, so each bracketed entry is
        ' read as its own row. Empty rows are dropped.
        Dim rowArray As String() = revisionHistoryDesc.Split(New String() {vbCr, vbLf, vbCrLf, ">", ")", "]"}, StringSplitOptions.RemoveEmptyEntries)

        '한줄에 "조 문 이 동"이라는 키워드가 나중에 나오고 날짜가 개정일로 있을 경우 무시한다. 
        For i As Integer = 0 To rowArray.Length - 1
            Dim revHistory As String = rowArray(i)

            ' Because the test is IndexOf > 0, a row that begins with " 이동" at position 0 is still
            ' read. Only rows with " 이동" further in are skipped.
            If Not revHistory.IndexOf(" 이동") > 0 Then

                reviDateMatchColl = Regex.Matches(revHistory, PatternDefined.REVISION_HISTORY_DATE_PATTERN)

                If reviDateMatchColl.Count > 0 Then
                    For rowNo = 0 To reviDateMatchColl.Count - 1

                        ' Every match is normalised to one format before isPlanDate compares it
                        ' with the current best.
                        tempDate = UtilString.fixDateFormat(reviDateMatchColl.Item(rowNo).Value, "yyyy. M. d.")

                        'tempDate.Trim.Length = 0 : 한번도 최근 날짜가 구해져있지 않으면 구함
                        'UtilString.isPlanDate(recentDate, tempDate) : 임시 날짜가 최근 날짜보다 클 때.
                        If recentDate.Trim.Length = 0 OrElse UtilString.isPlanDate(recentDate, tempDate) Then
                            recentDate = tempDate
                        End If
                    Next

                    ' The scan stops at the first row that yields any date, so a larger date in a
                    ' later row is never considered. "Most recent" means the largest date within
                    ' that first dated row.
                    If recentDate.Trim.Length > 0 Then Exit For

                End If
            End If

        Next

        getRecentHistoryDate = recentDate
    End Function
    ''' <summary>
    ''' pPart의 개정이력 중 처음의 날짜를 리턴한다. 
    ''' </summary>
    ''' <param name="pPart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getRecentHistoryDate(ByVal pPart As LawPart) As String
        If pPart Is Nothing Then Return ""

        Dim recentDate As String = ""    '가장 최근 날짜 임시 저장 변수 

        Dim reviDateMatchColl As MatchCollection '정부정리 날짜가 있는 위치
        Dim rowNo As Integer '1줄 단위로 날짜가 존재할 경우에 날짜를 찾으며, 줄 위치를 이동시키는 변수
        Dim tempDate As String = "" '반복문 안에서 사용할 임시 날짜 변수

        ' Parts are scanned from the last list entry back. The first part whose history has a
        ' dated row decides the result, and parts further on are not read.
        Dim parentList As List(Of LawPart) = pPart.getParentLawList(False, True)

        For i As Integer = parentList.Count - 1 To 0 Step -1
            Dim currentPart As LawPart = parentList(i)
            If Not currentPart.m_revi_hist_desc Is Nothing AndAlso currentPart.m_revi_hist_desc.Trim.Length > 0 Then
                Dim rowArray As String() = currentPart.m_revi_hist_desc.Split(New String() {vbCr, vbLf, vbCrLf, ">", ")", "]"}, StringSplitOptions.RemoveEmptyEntries)

                '한줄에 "조 문 이 동"이라는 키워드가 나중에 나오고 날짜가 개정일로 있을 경우 무시한다. 
                For j As Integer = 0 To rowArray.Length - 1
                    Dim revHistory As String = rowArray(j)

                    If Not revHistory.IndexOf(" 이동") > 0 Then

                        reviDateMatchColl = Regex.Matches(revHistory, PatternDefined.REVISION_HISTORY_DATE_PATTERN)

                        If reviDateMatchColl.Count > 0 Then
                            For rowNo = 0 To reviDateMatchColl.Count - 1

                                tempDate = UtilString.fixDateFormat(reviDateMatchColl.Item(rowNo).Value, "yyyy. M. d.")

                                'tempDate.Trim.Length = 0 : 한번도 최근 날짜가 구해져있지 않으면 구함
                                'UtilString.isPlanDate(recentDate, tempDate) : 임시 날짜가 최근 날짜보다 클 때.
                                If recentDate.Trim.Length = 0 OrElse UtilString.isPlanDate(recentDate, tempDate) Then
                                    recentDate = tempDate
                                End If
                            Next

                            If recentDate.Trim.Length > 0 Then Exit For

                        End If
                    End If
                Next

                ' Leaves the part loop as soon as a date is found. The inner Exit For only ends
                ' the row loop.
                If recentDate.Trim.Length > 0 Then Exit For
            End If
        Next

        getRecentHistoryDate = recentDate

    End Function


    Public Shared Function appendIndexTo(ByVal inIndex As String, ByVal addIndex As String) As String
        Dim space As String = " "
        Dim tempIndexArray0 As New List(Of String)
        Dim tempArrType0 As New List(Of LawPartType)

        PARSE_ITEM_FROM_ROW(inIndex, tempIndexArray0, tempArrType0)

        Dim tempIndexArray As New List(Of String)
        Dim tempArrType As New List(Of LawPartType)

        PARSE_ITEM_FROM_ROW(addIndex, tempIndexArray, tempArrType)

        If tempArrType0.Count > 0 AndAlso tempArrType.Count > 0 Then
            ' When both parsed types at the join lie in 7 to 18, the parts are joined without a
            ' space. Otherwise one space is used. The final Trim means an empty inIndex returns
            ' addIndex alone.
            If (tempArrType0(tempArrType0.Count - 1) >= 7 And tempArrType0(tempArrType0.Count - 1) <= 18) And (tempArrType(0) >= 7 And tempArrType(0) <= 18) Then
                space = ""
            End If
        End If
        Return (inIndex.Trim + space + addIndex).Trim

    End Function


End Class
