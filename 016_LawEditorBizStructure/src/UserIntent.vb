' Maps revision tags in law text, such as "[전문개정]" or "<종전의 … 에서 이동>", to a LawRevPartType, and
' builds tag text back from a type. The type can come from an index's own text, from a LawPart's
' ancestors or descendants, or from the revision commands in a RevCoreData. The text that
' GetIntentString builds is recognised again by getIncludeIntentType as the same type, so the two
' stay in step. GetIntentString and ChkRevMoveCont use square-bracket tags for JO and
' angle-bracket tags for other levels. Each instance holds one intent for a LawPart, filled by
' setIntentData.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

<Serializable()> Public Class UserIntent
    Public Property LawIntentRevPartType As LawRevPartType   '개정정보에서 추출한 법령 내용 분석 타입
    ''' <summary>
    ''' Position of this intent among the owning LawPart's intents. It is taken as the list count
    ''' before this instance is added, so the first intent gets 0.
    ''' </summary>
    Public Property nSort As Integer
    Public Property nowLawPart As LawPart   '법령 내용 분석 타입별 지정된 배열에서 호 index와 같은 법령 객체 찾기  

    Public Property refIndexDesc As String  '참조 법령 index 문자열

    ''' <summary>
    ''' Created empty with every instance, so callers can add word changes without a null check.
    ''' </summary>
    Public Property wordChangeList As List(Of WordChanges) = New List(Of WordChanges)
    ''' <summary>
    ''' Fills this intent from joLawPart and does nothing when joLawPart is Nothing. It reads the
    ''' length of joLawPart's intent list but does not add this instance to it.
    ''' </summary>
    Public Sub setIntentData(LawIntentRevPartType As LawRevPartType, ByRef joLawPart As LawPart, NowLawPartList As List(Of LawPart))
        If joLawPart Is Nothing Then
            Exit Sub
        End If
        Me.LawIntentRevPartType = LawIntentRevPartType

        ' The list is created on demand so the count below is valid even for a LawPart with no
        ' intents yet.
        If joLawPart.m_user_indt_list Is Nothing Then
            joLawPart.m_user_indt_list = New List(Of UserIntent)
        End If
        nSort = joLawPart.m_user_indt_list.Count
        ' Looks up the LawPart in NowLawPartList that has the same index as joLawPart. Only the
        ' first match is kept, and nowLawPart becomes Nothing when there is no match.
        Dim sameLawPartList As List(Of LawPart) = IndexParser.findSameIndexLaw(NowLawPartList, joLawPart, 0)
        Dim sameLawPart As LawPart = Nothing
        If sameLawPartList.Count > 0 Then
            sameLawPart = sameLawPartList.Item(0)
        End If
        Me.nowLawPart = sameLawPart
    End Sub

#Region "법령 정보 보완 개정분에 대한 조문 내용에 대한 분석 처리 - 해당 인덱스의 조문 내용 => 개정 정보의 정식 법령에 기재된 인덱스의 원문 위치 찾기"
    ''' <summary>
    ''' Classifies an index by the tag found in its own text. The result is ELSE_PART when no tag
    ''' matches.
    ''' </summary>
    Public Shared Function ChkRevOrder(ByVal indx As HwpLawIdx, ByRef levl As String, ByVal ordr As LawRevPartType) As LawRevPartType
        Dim ret As LawRevPartType
        Dim lngFind As New LawFindUtil
        ret = LawRevPartType.ELSE_PART

        ' An index below JO with a HwpHangNo under 1 has it raised to 1 before classification.
        If indx.HwpIdxType > LawPartType.JO And indx.HwpHangNo < 1 Then indx.HwpHangNo = 1
        ' JO reads IdxAllCont and other levels read IdxCont; hasMoveIntent makes the same choice.
        If indx.HwpIdxType = LawPartType.JO Then
            ret = getIncludeIntentType(indx.IdxAllCont)
        Else
            ret = getIncludeIntentType(indx.IdxCont)
        End If

        ' levl is set to 1 only for a real tag, that is neither ELSE_PART nor NON_REVT. Otherwise
        ' the caller's value is left as it was.
        If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
            levl = 1
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Finds the revision type that the commands in revCoreData assign to inLawPart. Groups,
    ''' command parts and their law lists are scanned in order, and Equals decides the match.
    ''' </summary>
    Public Shared Function ChkRevOrderCont(ByVal inLawPart As LawPart, ByVal revCoreData As Biz.Structure.RevCoreData) As LawRevPartType
        Dim ret As LawRevPartType
        ret = LawRevPartType.ELSE_PART
        For Each rev_grp As RevCommandGroup In revCoreData.m_body_ctxt_data.m_rev_grp_list
            For Each rev_commP As RevCommandPart In rev_grp.m_revl_indi_list
                For Each rev_law As LawPart In rev_commP.m_revv_law_list
                    If Not inLawPart.Equals(rev_law) Then
                        Continue For
                    End If
                    ' The first matching command whose type is not ELSE_PART decides the result.
                    ' When no command qualifies, ELSE_PART is returned.
                    If rev_commP.m_rev_type <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                        Return rev_commP.m_rev_type
                    End If
                Next
            Next
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Searches the descendants of inLawPart depth-first in pre-order: each child's text is tested
    ''' before that child's own subtree. The search stops at the first real tag. When none is found,
    ''' the last result seen is returned, which is ELSE_PART or NON_REVT.
    ''' </summary>
    Public Shared Function ChkRevOrderChild(ByVal inLawPart As LawPart) As LawRevPartType
        Dim ret As LawRevPartType
        ret = LawRevPartType.ELSE_PART
        If Not inLawPart Is Nothing Then
            If inLawPart.m_child_list IsNot Nothing Then
                For Each co_lawv As LawPart In inLawPart.m_child_list
                    ret = getIncludeIntentType(co_lawv.m_ctxt_cont)
                    If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                        GoTo END_EXT
                    End If
                    ret = ChkRevOrderChild(co_lawv)
                    If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                        GoTo END_EXT
                    End If
                Next
            End If
        End If
END_EXT:
        Return ret
    End Function
    ''' <summary>
    ''' Walks up the ancestors of inLawPart, nearest first, and returns the first real tag found in
    ''' an ancestor's m_ctxt_cont. The text of inLawPart itself is not tested.
    ''' </summary>
    Public Shared Function ChkRevOrderParent(ByVal inLawPart As LawPart) As LawRevPartType
        Dim ret As LawRevPartType
        ret = LawRevPartType.ELSE_PART
        ' This loop runs at most once. Each Exit Do works as an early return, and the recursive
        ' call handles the next ancestor up.
        Do While Not inLawPart Is Nothing
            If inLawPart.m_pppp_lawi Is Nothing Then Exit Do
            ret = getIncludeIntentType(inLawPart.m_pppp_lawi.m_ctxt_cont)
            If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                Exit Do
            End If
            ret = ChkRevOrderParent(inLawPart.m_pppp_lawi)
            If ret = LawRevPartType.ELSE_PART Or ret = LawRevPartType.NON_REVT Then
            Else
                Exit Do
            End If
            Exit Do
        Loop
        Return ret
    End Function
    ''' <summary>
    ''' Works like the text-based ChkRevOrderChild, but each descendant is classified by the
    ''' revision commands through ChkRevOrderCont instead of by its text.
    ''' </summary>
    Public Shared Function ChkRevOrderChild(ByVal inLawPart As LawPart, ByVal revCoreData As Biz.Structure.RevCoreData) As LawRevPartType
        Dim ret As LawRevPartType
        ret = LawRevPartType.ELSE_PART
        Do While Not inLawPart Is Nothing
            If inLawPart.m_child_list Is Nothing Then
                Exit Do
            End If
            For Each co_lawv As LawPart In inLawPart.m_child_list
                ret = ChkRevOrderCont(co_lawv, revCoreData)
                If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                    ' Exit Do leaves the For Each and the single-pass Do together, so the first
                    ' real type found ends the whole search.
                    Exit Do
                End If
                ret = ChkRevOrderChild(co_lawv, revCoreData)
                If ret = LawRevPartType.ELSE_PART Or ret = LawRevPartType.NON_REVT Then
                Else
                    Exit Do
                End If
            Next
            Exit Do
        Loop
        Return ret
    End Function
    ''' <summary>
    ''' Works like the text-based ChkRevOrderParent, but each ancestor is classified through
    ''' ChkRevOrderCont against the revision commands.
    ''' </summary>
    Public Shared Function ChkRevOrderParent(ByVal inLawPart As LawPart, ByVal revCoreData As Biz.Structure.RevCoreData) As LawRevPartType
        Dim ret As LawRevPartType
        ret = LawRevPartType.ELSE_PART
        Do While Not inLawPart Is Nothing
            If inLawPart.m_pppp_lawi Is Nothing Then Exit Do
            ret = ChkRevOrderCont(inLawPart.m_pppp_lawi, revCoreData)
            If ret <> LawRevPartType.ELSE_PART And ret <> LawRevPartType.NON_REVT Then
                Exit Do
            End If
            ret = ChkRevOrderParent(inLawPart.m_pppp_lawi, revCoreData)
            If ret = LawRevPartType.ELSE_PART Or ret = LawRevPartType.NON_REVT Then
            Else
                Exit Do
            End If
            Exit Do
        Loop
        Return ret
    End Function
    ''' <summary>
    ''' Returns the type of the first tag found, in the order tested. sCont must not be Nothing,
    ''' because Contains is called on it directly.
    ''' </summary>
    Public Shared Function getIncludeIntentType(ByVal sCont As String) As LawRevPartType
        Dim ret = LawRevPartType.ELSE_PART
        If sCont.Contains("[전문개정]") Then
            ret = LawRevPartType.REV_EXACT_PART
        ElseIf sCont.Contains("[본조신설]") Then
            ret = LawRevPartType.NEW_REVT
        ElseIf sCont.Contains("<전문개정>") Then
            ret = LawRevPartType.REV_EXACT_PART
        ElseIf sCont.Contains("<신설>") Then
            ret = LawRevPartType.NEW_REVT
        ElseIf sCont.Contains("<전단 전문개정>") Then
            ret = LawRevPartType.REV_FRONT_PART
        ElseIf sCont.Contains("<본문 전문개정>") Then
            ret = LawRevPartType.REV_BODY_PART
        ElseIf sCont.Contains("<후단 전문개정>") Then
            ret = LawRevPartType.REV_BACK_PART
        ElseIf sCont.Contains("<단서 전문개정>") Then
            ret = LawRevPartType.REV_ETSE_PART
        ElseIf sCont.Contains("<각 ") And (sCont.Contains(" 외 전문개정>") Or sCont.Contains("외 전문개정>")) Then
            ret = LawRevPartType.REV_ETTT_PART
        ElseIf sCont.Contains("<각 ") And sCont.Contains(" 전문개정>") Then
            ret = LawRevPartType.REV_INDX_PART
        ElseIf sCont.Contains("<종전의 제") And sCont.Contains("에서 이동>") Then
            ret = LawRevPartType.MOVE_REVT
        ElseIf sCont.Contains("[종전의 제") And sCont.Contains("에서 이동]") Then
            ret = LawRevPartType.MOVE_REVT
        End If
        Return ret
    End Function
    ''' <summary>
    ''' 인텐드 유형별 기초 정규식 패턴 문자열 반환
    ''' </summary>
    ''' <param name="revt">의도 문자열을 생성할 인텐드 유형</param>
    ''' <returns>의도 문자열 반환</returns>
    ''' <remarks></remarks>
    Public Shared Function getIntentPattern(ByVal revt As LawRevPartType) As String
        ' Types without a case, such as ELSE_PART and NON_REVT, return Nothing.
        Dim ret As String = Nothing
        Select Case revt
            Case LawRevPartType.REV_EXACT_PART
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_ALL_REV & PatternDefined.PTTN_BRC_TYPE3_CLOSE
            Case LawRevPartType.MOVE_REVT
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_MOVE & PatternDefined.PTTN_BRC_TYPE3_CLOSE
            Case LawRevPartType.NEW_REVT
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_NEW_CONTENTS & PatternDefined.PTTN_BRC_TYPE3_CLOSE
            Case LawRevPartType.DEL_REVT
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_DEL & PatternDefined.PTTN_BRC_TYPE3_CLOSE

            ' The four partial types share one pattern, so a match cannot tell them apart.
            Case LawRevPartType.REV_BODY_PART, LawRevPartType.REV_ETSE_PART, LawRevPartType.REV_FRONT_PART, LawRevPartType.REV_BACK_PART
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_PART_REV & PatternDefined.PTTN_BRC_TYPE3_CLOSE
            Case LawRevPartType.REV_ETTT_PART
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_ETC_REV & PatternDefined.PTTN_BRC_TYPE3_CLOSE
            Case LawRevPartType.REV_INDX_PART
                ret = PatternDefined.PTTN_BRC_TYPE3_OPEN & PatternDefined.INTENT_PTTN_INDEX_REV & PatternDefined.PTTN_BRC_TYPE3_CLOSE
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Builds the same intent patterns as getIntentPattern, but with the TYPE1 brackets; hasIntent
    ''' uses it for JO text.
    ''' </summary>
    Public Shared Function getJoIntentPattern(ByVal revt As LawRevPartType) As String
        Dim ret As String = Nothing
        Select Case revt
            Case LawRevPartType.REV_EXACT_PART
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_ALL_REV & PatternDefined.PTTN_BRC_TYPE1_CLOSE
            Case LawRevPartType.MOVE_REVT
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_MOVE & PatternDefined.PTTN_BRC_TYPE1_CLOSE
            Case LawRevPartType.NEW_REVT
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_NEW_CONTENTS & PatternDefined.PTTN_BRC_TYPE1_CLOSE
            Case LawRevPartType.DEL_REVT
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_DEL & PatternDefined.PTTN_BRC_TYPE1_CLOSE

            Case LawRevPartType.REV_BODY_PART, LawRevPartType.REV_ETSE_PART, LawRevPartType.REV_FRONT_PART, LawRevPartType.REV_BACK_PART
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_PART_REV & PatternDefined.PTTN_BRC_TYPE1_CLOSE
            Case LawRevPartType.REV_ETTT_PART
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_ETC_REV & PatternDefined.PTTN_BRC_TYPE1_CLOSE
            Case LawRevPartType.REV_INDX_PART
                ret = PatternDefined.PTTN_BRC_TYPE1_OPEN & PatternDefined.INTENT_PTTN_INDEX_REV & PatternDefined.PTTN_BRC_TYPE1_CLOSE
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Tests whether the text carries the intent pattern for revType. The level used to pick the
    ''' pattern comes from parsing the text itself, not from revType.
    ''' </summary>
    Public Shared Function hasIntent(ByVal innn As String, ByVal revType As LawRevPartType) As Boolean
        Dim ret = False
        innn = UtilString.NTrim(innn.Trim, False)
        Dim new_part_yn As LawPartType
        Dim new_part_yn_sub As Integer
        Dim new_part_yn_subsub As Integer
        IndexParser.getIndexInfo(innn, new_part_yn, new_part_yn_sub, new_part_yn_subsub)
        ' Splits on CR, LF and CRLF and drops empty entries, so a CRLF pair leaves no blank line
        ' behind.
        Dim cont_A = innn.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' This loop runs at most once and only guards against empty input. Text with no non-empty
        ' lines returns False.
        Do While cont_A.Length > 0

            ' For JO only the last line is tested, where GetIntentString places the tag after a
            ' CRLF; other levels test only the first line.
            If new_part_yn = LawPartType.JO Then

                '인텐드 존재 여부 확인
                ret = UtilString.hasMatches(cont_A(cont_A.Length - 1), getJoIntentPattern(revType))
            Else

                '인텐드 존재 여부 확인
                ret = UtilString.hasMatches(cont_A(0), getIntentPattern(revType))
            End If
            Exit Do
        Loop
        Return ret

    End Function
    ''' <summary>
    ''' Reports whether the index text, read the same way as in ChkRevOrder, carries a move tag.
    ''' </summary>
    Public Shared Function hasMoveIntent(ByVal inHwpLawIdx As HwpLawIdx) As Boolean
        Dim ret As Boolean = False
        Dim cont As String = ""
        If inHwpLawIdx.HwpIdxType = LawPartType.JO Then
            cont = inHwpLawIdx.IdxAllCont
        Else
            cont = inHwpLawIdx.IdxCont
        End If
        Dim revt As LawRevPartType = ChkRevMoveCont(cont, inHwpLawIdx.HwpIdxType)
        If revt = LawRevPartType.MOVE_REVT Then
            ret = True
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Checks only for the opening "[종전의" when LawType is JO and "&lt;종전의" otherwise. It is
    ''' therefore looser than getIncludeIntentType, which also requires "에서 이동".
    ''' </summary>
    Public Shared Function ChkRevMoveCont(ByVal sCont As String, ByVal LawType As LawPartType) As LawRevPartType
        Dim ret As LawRevPartType = LawRevPartType.ELSE_PART
        If LawType = LawPartType.JO Then
            If InStr(sCont, "[종전의") > 0 Then
                ret = LawRevPartType.MOVE_REVT
            End If
        Else
            If InStr(sCont, "<종전의") > 0 Then
                ret = LawRevPartType.MOVE_REVT
            End If
        End If
        Return ret
    End Function
#End Region

#Region "법령 내용 분석 유형별 개정문자열 획득"
    ''' <summary>
    ''' Builds the tag text for a revision type, to be appended to a part's content. JO tags start
    ''' with CRLF so they sit on their own line, while other levels get a two-space prefix.
    ''' </summary>
    Public Shared Function GetIntentString(ByVal rev_type As LawRevPartType, ByVal revi_area As LawRevPartArea, Optional ByVal law_indx As LawPartType = Nothing _
             , Optional ByVal toNo As Integer = -1 _
             , Optional ByVal toSubNo As Integer = -1 _
             , Optional ByVal have_syml As Boolean = True) As String
        Dim ret As String = ""

        ' When law_indx is omitted it is the enum's zero value. Any level below JO returns an
        ' empty string.
        If law_indx < LawPartType.JO Then
            Return ""
        End If

        Select Case rev_type
            Case LawRevPartType.ELSE_PART
                Return ""
            Case LawRevPartType.REV_EXACT_PART

                If law_indx = LawPartType.JO Then
                    Return Chr(13) & Chr(10) & "  [전문개정]"
                ElseIf revi_area = LawRevPartArea.REV_BODY_PART Then
                    Return "  <본문 전문개정>"
                ElseIf revi_area = LawRevPartArea.REV_FRONT_PART Then
                    Return "  <전단 전문개정>"
                ElseIf revi_area = LawRevPartArea.REV_ETSE_PART Then
                    Return "  <단서 전문개정>"
                ElseIf revi_area = LawRevPartArea.REV_BACK_PART Then
                    Return "  <후단 전문개정>"
                ElseIf revi_area = LawRevPartArea.REV_PART_INTENT_TERM Then
                    ' For example, with REV_PART_INTENT_TERM the result is "  <각 " plus the item
                    ' name for law_indx plus " 외 전문개정>". getIncludeIntentType maps that text back
                    ' to REV_ETTT_PART.
                    Return "  <각 " + IndexParser.ITEM_TYPE_NAME(law_indx) + " 외 전문개정>"

                ElseIf revi_area = LawRevPartArea.REV_INDEX_INTENT_TERM Then '변경
                    Return "  <각 " + IndexParser.ITEM_TYPE_NAME(law_indx) + " 전문개정>"
                Else
                    Return "  <전문개정>"
                End If

            Case LawRevPartType.MOVE_REVT
                Dim idxdesc = IndexParser.getIndexDesc(law_indx, toNo, toSubNo)
                ' A move into APND_SPPL_GANA with toNo of 0 or less names the source as "제목 외의 부분"
                ' instead of a numbered index.
                If law_indx = LawPartType.APND_SPPL_GANA And toNo <= 0 Then
                    idxdesc = "제목 외의 부분"
                End If
                If law_indx = LawPartType.JO Then
                    Return Chr(13) & Chr(10) & "  [종전의 " & idxdesc & "에서 이동]"
                ElseIf law_indx = LawPartType.APND_SPPL_GANA And toNo = 1 And have_syml = False Then
                    Return "  <종전의 제목 외의 부분에서 이동>"
                Else
                    Return "  <종전의 " & idxdesc & "에서 이동>"
                End If
            ' NEW_REVT builds text only for JO. Other levels fall through to the empty result.
            Case LawRevPartType.NEW_REVT '"<본조신설>
                If law_indx = LawPartType.JO Then
                    Return (Chr(13) & Chr(10) & "  [본조신설]")
                End If
            ' These types build no text and return an empty string.
            Case LawRevPartType.DEL_REVT
            Case LawRevPartType.REV_FRONT_PART
            Case LawRevPartType.REV_BODY_PART
            Case LawRevPartType.REV_BACK_PART
            Case LawRevPartType.REV_ETSE_PART
            Case LawRevPartType.REV_INDX_PART
        End Select
        Return ret
    End Function
#End Region

End Class
