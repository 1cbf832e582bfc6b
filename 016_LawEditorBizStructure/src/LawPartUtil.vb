' Builds and links the LawPart records that make up an analysed law text, with one part held per
' utility instance. setAtyPartTxt parses a paragraph into pLawPart, and the other methods read or
' change that same part. pLawPart must be assigned, by setAtyPartTxt or by friend code, before any
' other method runs, because each one dereferences it without a check. Later calls classify the
' part's title by its ending, make it an image or formula child of a preceding part, copy
' numbering, re-parent it from user intents, and attach analysis errors. Parent links and child
' lists are kept in step by hand.
Imports LawEditor.FrameWork.Com


''' <summary>
'''  법령 Part Util .
''' </summary>
Public NotInheritable Class LawPartUtil

    ''' <summary>
    ''' The part this utility works on; each setAtyPartTxt call replaces it with a freshly parsed
    ''' part, and every other method edits this object.
    ''' </summary>
    Friend pLawPart As LawPart

    ''' <summary>
    ''' 조문  세팅
    ''' </summary>
    Public Function setAtyPartTxt(ByVal sText As String, ByVal nSort As Integer, ByVal nLevel As Integer _
                                  , ByVal nList As Integer, ByVal nPara As Integer, ByVal nPos As Integer, ByVal inPreLaw As LawPart, ByVal bSymbolPrintYN As Boolean) As String

        ' Parses one paragraph into pLawPart, stores its list, paragraph and position coordinates
        ' and its sort order, then picks one of three classifications. A parsed index code keeps
        ' its type, the first paragraph (nSort 0) becomes the level-1 title, and any other text is
        ' tested for an unformal index symbol. Returns the resulting index type.
        pLawPart = IndexParser.PARSE_ITEM_CONT(sText, Nothing)

        Dim sConvertText As String = sText

        pLawPart = IndexParser.PARSE_ITEM_CONT(sText, Nothing)
        pLawPart.m_pos_list = nList ' 문단 시작 List 좌표
        pLawPart.m_pos_para = nPara   ' 문단 시작 Paralist 좌표
        pLawPart.m_pos_posi = nPos  ' 문단 시작 position 좌표
        pLawPart.m_sort_indx = nSort ' 문단 순번
        pLawPart.m_is_indx_symb_prn = bSymbolPrintYN
        Dim sIdxType As String

        ' When the parser recognised an index code, the part is body content; with symbol printing
        ' off, the stored text drops the symbol and keeps only what follows it (m_indx_else).
        If pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then

            pLawPart.m_cont_type = LawCommonCd.NoSymbolType.Contents
            If bSymbolPrintYN = False Then
                pLawPart.m_ctxt_cont = pLawPart.m_indx_else
            End If

        ElseIf nSort = 0 Then
            ' The first paragraph (sort 0) that carries no parsed index becomes the top title at
            ' level 1, keeping its full text.
            pLawPart.m_is_top = True
            pLawPart.m_item_levl = 1       '단락 LEVEL
            pLawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
            pLawPart.m_cont_type = LawCommonCd.NoSymbolType.TitleCode
            pLawPart.m_ctxt_cont = sText

        Else
            ' 정형WI 목록 Cache 에서 가져오도록 처리. 

            LawUtil.GetUnFormalIndexList()

            ' The returned type is used below only as empty versus non-empty.
            sIdxType = IndexParser.UNFORMAL_ITEM_TYPE(sText, False, 0, -1, Nothing, Nothing, "", Nothing)

            ' An empty result means no unformal index symbol was found, so the whole text is
            ' stored as plain content.
            If sIdxType = "" Then
                pLawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                pLawPart.m_cont_type = LawCommonCd.NoSymbolType.Contents
                pLawPart.m_ctxt_cont = sText
            Else
                        Dim ctArr As String() = New String() {" "}
                        Dim arr() As String
                        ' Trimming first lets a symbol preceded by spaces still be taken as the
                        ' first token; e.g. "  (a) text" trims and splits on spaces to arr(0) =
                        ' "(a)".
                        arr = sText.Trim().Split(ctArr, StringSplitOptions.RemoveEmptyEntries)
                        Dim sIndex As String = arr(0)

                        '1호 앞에  공백이 있을경우 
                        pLawPart.m_indx_symb = sIndex
                        pLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode
                        pLawPart.m_indx_type = LawPartType.UnFormalIndex
                        pLawPart.m_is_indx_symb_prn = True
                        pLawPart.m_ctxt_cont = sText
                        ' Replace strips every occurrence of the symbol, not only the leading one:
                        ' "(a) see (a)" becomes " see " and then "see" after Trim.
                        pLawPart.m_indx_else = sText.Replace(pLawPart.m_indx_symb, "").Trim() '인덱서기호를 제거한 값

            End If

        End If

        Dim sPreIdxAty As String = ""
        If inPreLaw IsNot Nothing Then
            sPreIdxAty = inPreLaw.m_indx_type
        End If

        ' For the title and plain-content branches, this is whatever the parser set rather than a
        ' value chosen here.
        Return pLawPart.m_indx_type

    End Function

    ''' <summary>
    ''' 부칙 구분 코드  리턴
    ''' </summary>
    Public Function GetAdType() As LawCommonCd.AdType


        ' Classifies the part by the ending of m_indx_else, the text after its index symbol. The
        ' tests run in order and the first match wins; e.g. an ending of "시행일)" gives ExeDt, and
        ' no match leaves NoAd.
        Dim nAdType As LawCommonCd.AdType = LawCommonCd.AdType.NoAd

        If pLawPart.m_indx_else IsNot Nothing Then

            If pLawPart.m_indx_else.EndsWith("시행일)") Then
                nAdType = LawCommonCd.AdType.ExeDt
            ElseIf pLawPart.m_indx_else.EndsWith("관한 적용례)") Then
                nAdType = LawCommonCd.AdType.ExamCase
            ElseIf pLawPart.m_indx_else.EndsWith("대한 특례)") Then
                nAdType = LawCommonCd.AdType.SpecialCase
            ElseIf pLawPart.m_indx_else.EndsWith("관한 경과조치)") Then
                nAdType = LawCommonCd.AdType.Interim
            ElseIf pLawPart.m_indx_else.EndsWith("유효기간)") Then
                nAdType = LawCommonCd.AdType.ExpiryDate
            ElseIf pLawPart.m_indx_else.EndsWith("폐지)") Then
                nAdType = LawCommonCd.AdType.TabeobDel
            ElseIf pLawPart.m_indx_else.EndsWith("개정)") Or pLawPart.m_indx_else.Contains("개정한다") Then
                ' This branch also matches text that merely contains "개정한다" anywhere, as long as
                ' no earlier ending matched.
                nAdType = LawCommonCd.AdType.TabeobRev
            ElseIf pLawPart.m_indx_else.EndsWith("관계)") Then
                nAdType = LawCommonCd.AdType.TabeobRelation
            End If

        Else

            '조문내에 "시행한다" 가 포함될 경우(부칙1)
            If pLawPart.m_indx_else = Nothing Then
                ' With no index remainder, a body containing "시행한다" still counts as ExeDt;
                ' m_ctxt_cont must then be non-Nothing.
                If pLawPart.m_ctxt_cont.Contains("시행한다") Then
                    nAdType = LawCommonCd.AdType.ExeDt
                End If
            End If


        End If

        Return nAdType

    End Function

    ''' <summary>
    ''' 이미지 Part 세팅
    ''' </summary>
    Public Function setPartImg(ByVal inPreLaw As LawPart, ByVal nSort As Integer, ByVal nVol As Integer, ByVal nBinData As String) As Boolean
        ' Turns pLawPart into an image part placed under inPreLaw; it returns False in every case,
        ' so callers cannot read success from the result.
        Dim bReturn As Boolean = False
        pLawPart.m_sort_indx = nSort
        pLawPart.m_is_top = False
        pLawPart.ImgVol = nVol
        pLawPart.BinData = nBinData

        ' With no preceding part, the level and parent are left as they were.
        If inPreLaw IsNot Nothing Then
            pLawPart.m_item_levl = inPreLaw.m_item_levl + 1       '단락 LEVEL
            pLawPart.m_pppp_lawi = inPreLaw

            If pLawPart.m_pppp_lawi IsNot Nothing Then
                ' The Contains check keeps a repeated call from adding the same child twice.
                If pLawPart.m_pppp_lawi.m_child_list.Contains(pLawPart) = False Then
                    pLawPart.m_pppp_lawi.m_child_list.Add(pLawPart)
                End If
            End If
        End If
        pLawPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode
        pLawPart.m_cont_type = LawCommonCd.NoSymbolType.Contents
        ' Clears any index type left over from parsing, since an image part carries no index
        ' symbol.
        pLawPart.m_indx_type = Nothing
        Return bReturn

    End Function

    ''' <summary>
    ''' 수식 Part 생성
    ''' </summary>
    Public Function setPartEqed(ByVal inPreLaw As LawPart, ByVal nSort As Integer, ByVal sEqedTxt As String) As Boolean
        ' Does the same linking as setPartImg, but for a formula, and likewise always returns
        ' False. inPreLaw is required: its level is read before any Nothing check, so a missing
        ' predecessor throws.
        Dim bReturn As Boolean = False

        pLawPart.m_sort_indx = nSort
        pLawPart.m_is_top = False
        pLawPart.m_item_levl = inPreLaw.m_item_levl + 1       '단락 LEVEL
        pLawPart.m_pppp_lawi = inPreLaw
        pLawPart.FormulaCont = sEqedTxt
        pLawPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode
        pLawPart.m_cont_type = LawCommonCd.NoSymbolType.Contents
        pLawPart.m_indx_type = Nothing

        If pLawPart.m_pppp_lawi IsNot Nothing Then

            If pLawPart.m_pppp_lawi.m_child_list.Contains(pLawPart) = False Then
                pLawPart.m_pppp_lawi.m_child_list.Add(pLawPart)
            End If

        End If

        Return bReturn
    End Function


    Public Sub CopyLawPart(ByVal SourceLawPart As LawPart)
        ' Copies only the numbering identity (index type, main and sub numbers); a Nothing source
        ' leaves pLawPart unchanged.
        If SourceLawPart IsNot Nothing Then
            pLawPart.m_indx_type = SourceLawPart.m_indx_type
            pLawPart.m_item_mno = SourceLawPart.m_item_mno
            pLawPart.m_item_sno = SourceLawPart.m_item_sno
        End If
    End Sub

    ''' <summary>
    ''' 자동으로 상위조문 찾기  
    ''' </summary>
    Public Sub PreHighPart()

        ' Records whether any Context intent re-parented the part during this call.
        Dim blnfor As Boolean = False
        ' A part without a parent ends the upward search.
        If pLawPart.m_pppp_lawi Is Nothing Then
            Return

        Else
            If pLawPart.m_pppp_lawi.m_user_indt_list IsNot Nothing Then

                ' Every Context intent reparents the part, so with several the last one wins. The
                ' part is removed from the old parent's child list.
                For Each userintent As UserIntent In pLawPart.m_pppp_lawi.m_user_indt_list

                    ' The list being iterated is fixed when the loop starts, so re-parenting
                    ' inside the loop keeps walking the old parent's intents.
                    If userintent.LawIntentRevPartType = LawRevPartType.Context Then
                        If pLawPart.m_pppp_lawi IsNot Nothing Then
                            pLawPart.m_pppp_lawi.m_child_list.Remove(pLawPart)
                        End If
                        ' nowLawPart may be Nothing, which leaves the part detached after it is
                        ' removed from the old parent.
                        pLawPart.m_pppp_lawi = userintent.nowLawPart
                        If pLawPart.m_pppp_lawi IsNot Nothing Then

                            If pLawPart.m_pppp_lawi.m_child_list.Contains(pLawPart) = False Then
                                pLawPart.m_pppp_lawi.m_child_list.Add(pLawPart)
                            End If

                        End If
                        blnfor = True

                    End If

                Next

            End If

            If Not blnfor Then
                ' Without a Context intent on the parent, the work is handed to the util stored on
                ' the parent, which repeats the same check one level higher.
                pLawPart.m_pppp_lawi.m_law_util.PreHighPart()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Error 셋팅
    ''' </summary>
    ''' <param name="ErrorCode"></param>
    Public Sub setError(ByVal ErrorCode As Integer)
        ' Builds a LawError for pLawPart and attaches it, replacing any earlier one. Code 1 means
        ' numbers out of order and code 2 a duplicate number; any other code leaves Content unset.
        Dim Law_ErrData As New LawError
        ' 법령뷰에서 발생한 에러는 요건 5가지로 한정합니다.

        Law_ErrData.LawViewErrorGb = 1
        Law_ErrData.GetEvent = "법령구조분석"
        Law_ErrData.Location = "조문분석"
        '법령구조분석에서 발생하는 에러는 2개의 경우만 발생.
        If ErrorCode = 1 Then
            Law_ErrData.Content = "번호 순서대로 입력되어 지지 않음"
        ElseIf ErrorCode = 2 Then
            Law_ErrData.Content = "번호가 중복됨"
        End If

        ' 위치
        Dim pHwpLawIdy As HwpLawIdx = LawUtil.getAllLawPartIdx(pLawPart)
        ' SetIdxNo is called before GetFullIdxTxt, so the position text is built after the index
        ' numbers are set.
        pHwpLawIdy.SetIdxNo()
        Law_ErrData.Position = pHwpLawIdy.GetFullIdxTxt()

        ' Local time, formatted with a 24-hour clock as year-month-day hour:minute:second.
        Law_ErrData.Getdt = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        pLawPart.m_law_errr_data = Law_ErrData

    End Sub


End Class
