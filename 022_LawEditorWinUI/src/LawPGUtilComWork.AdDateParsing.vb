' Turns the effective-date and validity-period wording of law text into table rows on the
' LawViewMainList passed in. parseADEfDateContents splits effective-date text into clauses and
' gives each clause's date wording to getDateStr. getDateStr resolves that wording to a yyyyMMdd
' string, either as an offset from the promulgation date or as a stated calendar date.
' parseADValidDateContents cuts validity-period text into clauses and finds each clause's index
' and end date, using makeDateFormat to normalise that date. The methods keep no state between
' calls; all results go straight into the workspace tables.
Imports System.Text.RegularExpressions

Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Partial Public Class LawPGUtilComWork

#Region " 시행기일 및 유효기일 "

    ''' <summary>
    ''' 향후개정사항중 시행기일 파싱
    ''' </summary>
    ''' <param name="adContents"></param>
    ''' <param name="LawANCDate"></param>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Private Sub parseADEfDateContents(ByVal adContents As String, ByVal LawANCDate As String, ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList, ByRef inPartErrList As List(Of String))
        ' Both values are ByRef outputs of getDateStr, which resets them on every call, so each
        ' row gets the type and offsets of its own piece.
        Dim dateType As String = Nothing
        Dim conditionDate As String = Nothing
        Try

            Dim reContents As String() = UtilString.splitContents(adContents, New String() {"시행하고,", "시행하며,", "시행한다."})

            Dim isMainContentsOK As Boolean = False
            For Each contents As String In reContents
                Dim conStr As String = contents
                conStr = conStr.Trim

                ' Only the first matching connective is handled, in this order, and Replace drops
                ' that word wherever it occurs in the piece, not only at its start.
                If conStr.StartsWith("단,") Then
                    conStr = conStr.Replace("단,", "").Trim
                ElseIf conStr.StartsWith("다만,") Then
                    conStr = conStr.Replace("다만,", "").Trim
                ElseIf conStr.StartsWith("그러나,") Then
                    conStr = conStr.Replace("그러나,", "").Trim
                End If
                If conStr.StartsWith("(시행일)") Then
                    ' "(시행일)" is five characters long, so adding 5 skips exactly the label.
                    conStr = conStr.Substring(conStr.IndexOf("(시행일)") + 5).Trim
                End If
                For Each f As String In New String() {"시행하고,", "시행하며,", "시행한다."}
                    conStr = conStr.Replace(f, "")
                Next
                ' A piece that is empty once its verb and label are gone adds no row and no error
                ' entry.
                If conStr.Trim.Length = 0 Then
                    Continue For
                End If

                Dim allStr As String = conStr
                Dim strIndex As String = conStr
                ' The markers are tried in this order and the first one found wins. For example,
                ' "제3조의 개정규정은 공포한 날부터" gives strIndex "제3조의" (cut to "제3조" below) and allStr "공포한
                ' 날부터". With no marker, both keep the whole piece.
                If conStr.Contains("개정규정은") Then
                    strIndex = conStr.Substring(0, conStr.IndexOf("개정규정은")).Trim
                    allStr = conStr.Substring(conStr.IndexOf("개정규정은") + "개정규정은".Length).Trim
                ElseIf conStr.Contains("개정규정 중") Then
                    strIndex = conStr.Substring(0, conStr.IndexOf("개정규정 중")).Trim
                    allStr = conStr.Substring(conStr.IndexOf("개정규정 중") + "개정규정 중".Length).Trim
                ElseIf conStr.Contains("부분은") Then
                    strIndex = conStr.Substring(0, conStr.IndexOf("부분은")).Trim
                    allStr = conStr.Substring(conStr.IndexOf("부분은") + "부분은".Length).Trim
                End If
                If strIndex.EndsWith("의") Then
                    strIndex = strIndex.Substring(0, strIndex.Length - 1)
                End If

                ' Returns yyyyMMdd, or "" when none of getDateStr's patterns match the date part.
                Dim efDate As String = getDateStr(allStr, LawANCDate, dateType, conditionDate)

                ' The first piece with a date becomes the main row "기본" flagged "Y", and
                ' earlier pieces without a date are dropped. Later pieces are stored as "N"
                ' rows under their reference; one without a date of its own goes to
                ' inPartErrList, which 분석 shades and lists as a 단서시행일 it could not read.
                If isMainContentsOK = False Then
                    If efDate.Trim.Length > 0 Then
                        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate("기본", efDate, "Y", dateType, conditionDate, contents)
                        isMainContentsOK = True
                    End If
                Else
                    Dim tmpList As New List(Of String)
                    Dim tmpNums As New List(Of Integer)
                    IndexParser.getIncludedIndiesList(strIndex, tmpList, tmpNums, True, True)
                    If efDate.Trim.Length = 0 Then
                        ' The untouched piece is reported, not conStr, so the user sees the text
                        ' as written.
                        inPartErrList.Add(contents.Trim)
                    Else
                        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate(strIndex, efDate, "N", dateType, conditionDate, contents)
                    End If
                End If

            Next

        Catch exth As System.Threading.ThreadInterruptedException
        Catch exta As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Any other failure goes back to the caller. An example is a LawANCDate that is not
            ' yyyyMMdd, which makes getDateStr's ParseExact throw. The two thread exceptions above
            ' are swallowed, and rows added before them stay.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Three patterns are tried in a fixed order: ANC2 (offset from promulgation), ANC (the
    ''' promulgation date itself) and SP (a stated date). The first that matches decides the result.
    ''' DATE_TYPE is set to "ANC" or "SP", and stays "NA" with an empty result when nothing matches.
    ''' </summary>
    Public Function getDateStr(ByVal efYdDesc As String, ByVal anc_yd As String, ByRef DATE_TYPE As String, ByRef CONDITION_DATE As String) As String
        Dim ymdStr As String = "yyyyMMdd"
        DATE_TYPE = "NA"
        CONDITION_DATE = ""

        Dim tmpDt As DateTime
        ' tmpDt starts at the promulgation date, and every offset found below is added onto it.
        tmpDt = makeDateFormat(anc_yd)

        Dim ancDate As DateTime
        ' ParseExact throws unless anc_yd is exactly yyyyMMdd, so an 8-digit promulgation date is
        ' a precondition of every call.
        ancDate = System.DateTime.ParseExact(anc_yd, "yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

        Dim datestr As String = UtilString.getFirstMatch(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_ANC2)

        If datestr.Trim.Length > 0 Then
            If Regex.IsMatch(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_ANC2) Then
                DATE_TYPE = "ANC"
                Dim mtchs As MatchCollection = System.Text.RegularExpressions.Regex.Matches(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_ANC2)
                ' Only the first match is used; the Exit For below ends the loop after one pass.
                For mIdx As Integer = 0 To mtchs.Count - 1
                    Dim mth As String = mtchs(mIdx).Value
                    If mth.Length > 0 Then
                        Dim tmpNum As Integer = 0
                        ' The text before 년, 월 and 일 is read in turn, and each piece is cut off
                        ' once used. For a match "1년 6월" on promulgation 20200115, the date
                        ' becomes 20210115, then 20210715, and CONDITION_DATE becomes "Y:1,M:6".
                        If mth.Contains("년") Then
                            Dim tmpNumStr As String = mth.Substring(0, mth.IndexOf("년"))
                            tmpNum = UtilString.getMatchFirstDigit(tmpNumStr)
                            If tmpNum > 0 Then
                                tmpDt = tmpDt.AddYears(tmpNum)
                                mth = mth.Substring(mth.IndexOf("년") + 1)

                                ' A part whose number reads as zero or is absent is neither added
                                ' to the date nor recorded.
                                If CONDITION_DATE.Length > 0 Then
                                    CONDITION_DATE = CONDITION_DATE & ","
                                End If
                                CONDITION_DATE = CONDITION_DATE & "Y:" & tmpNum
                            End If
                        End If
                        If mth.Contains("월") Then
                            Dim tmpNumStr As String = mth.Substring(0, mth.IndexOf("월"))
                            tmpNum = UtilString.getMatchFirstDigit(tmpNumStr)
                            If tmpNum > 0 Then
                                tmpDt = tmpDt.AddMonths(tmpNum)
                                mth = mth.Substring(mth.IndexOf("월") + 1)
                                If CONDITION_DATE.Length > 0 Then
                                    CONDITION_DATE = CONDITION_DATE & ","
                                End If
                                CONDITION_DATE = CONDITION_DATE & "M:" & tmpNum
                            End If
                        End If
                        If mth.Contains("일") Then
                            Dim tmpNumStr As String = mth.Substring(0, mth.IndexOf("일"))
                            tmpNum = UtilString.getMatchFirstDigit(tmpNumStr)
                            If tmpNum > 0 Then
                                tmpDt = tmpDt.AddDays(tmpNum)
                                mth = mth.Substring(mth.IndexOf("일") + 1)
                                If CONDITION_DATE.Length > 0 Then
                                    CONDITION_DATE = CONDITION_DATE & ","
                                End If
                                CONDITION_DATE = CONDITION_DATE & "D:" & tmpNum
                            End If
                        End If
                    End If
                    Exit For
                Next
            End If

            ' Returned even when no offset applied, in which case it is the promulgation date
            ' unchanged.
            Return tmpDt.ToString(ymdStr)
        End If

        datestr = UtilString.getFirstMatch(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_ANC)
        If datestr.Trim.Length > 0 Then
            DATE_TYPE = "ANC"
            ' This form means the text takes effect on promulgation, so the date is returned with
            ' no offset and CONDITION_DATE stays empty.
            Return tmpDt.ToString(ymdStr)
        End If

        datestr = UtilString.getFirstMatch(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_SP)
        If datestr.Trim.Length > 0 Then
            DATE_TYPE = "SP"
            Dim specYear As Integer = 0
            Dim spMatches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(efYdDesc, PatternDefined.PG_EFYD_DESC_PTTN_SP)
            For spIdx As Integer = 0 To spMatches.Count - 1
                Dim spd As String = spMatches(spIdx).Value

                Dim ymdtmp As String = ""
                ' When the year is missing, the current year from Today is used, so the result
                ' depends on the day the code runs.
                If spd.Contains("년") Then
                    Dim ymdNumStr As String = spd.Substring(0, spd.IndexOf("년"))
                    specYear = UtilString.getMatchFirstDigit(ymdNumStr)
                    spd = spd.Substring(spd.IndexOf("년") + 1)
                    ymdtmp = specYear
                Else
                    ymdtmp = Today.ToString("yyyy")
                End If
                If spd.Contains("월") Then
                    Dim ymdNumStr As String = spd.Substring(0, spd.IndexOf("월"))
                    specYear = UtilString.getMatchFirstDigit(ymdNumStr)
                    spd = spd.Substring(spd.IndexOf("월") + 1)
                    If specYear > 0 Then
                        ' Pads to two digits by taking the last two characters: "0" & 7 gives
                        ' "07", and "0" & 12 gives "012", which becomes "12". A missing or zero
                        ' month or day is left out, giving a shorter string.
                        ymdtmp = ymdtmp + ("0" & specYear).Substring(("0" & specYear).Length - 2, 2)
                    End If
                End If
                If spd.Contains("일") Then
                    Dim ymdNumStr As String = spd.Substring(0, spd.IndexOf("일"))
                    specYear = UtilString.getMatchFirstDigit(ymdNumStr)
                    If specYear > 0 Then
                        ymdtmp = ymdtmp + ("0" & specYear).Substring(("0" & specYear).Length - 2, 2)
                    End If
                End If
                ' Returns from the first SP match, so later stated dates in the text are ignored.
                Return ymdtmp
            Next
        End If

        ' parseADEfDateContents treats this empty result as a piece without a date.
        Return ""
    End Function

    ''' <summary>
    ''' Cuts out every "(" together with the text up to the first ")" after it. For example,
    ''' "제3조(벌칙)의" gives "제3조의", and a string with no "(" comes back unchanged.
    ''' </summary>
    Private Function removeInnerStr(ByVal str As String)
        Dim framesStr As String = str
        Dim orgStr As String = str
        Dim roopStr As String = ""
        While framesStr.Contains("(")

            Dim startIdx As Integer = framesStr.IndexOf("(")
            roopStr = framesStr.Substring(startIdx + 1)
            orgStr = framesStr.Substring(0, startIdx)

            ' For an unclosed "(", IndexOf returns -1 and Substring(0) keeps the rest, so only the
            ' "(" itself is removed, e.g. "a(b" gives "ab".
            Dim imsi As Integer = roopStr.IndexOf(")")
            roopStr = roopStr.Substring(imsi + 1)
            orgStr = orgStr & roopStr
            framesStr = orgStr

        End While
        Return orgStr

    End Function

    ''' <summary>
    ''' 문자열을 날짜형으로 변환
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function makeDateFormat(ByVal str As String) As DateTime
        ' A null or empty input returns DateTime.MinValue without parsing.
        If String.IsNullOrEmpty(str) OrElse str.Length = 0 Then
            Return DateTime.MinValue
        End If

        Dim cmpList() As String = {"yyyyMMdd", "yyyy년M월d일", "yyyy/M/d", "yyyy-M-d"}


        Dim retStr As String = str.Replace(" ", "")
        Dim cont As DateTime = New DateTime
        ' The fifth character decides the format: a digit means compact yyyyMMdd, anything else is
        ' a separator or 년. Input shorter than five characters after spaces are removed makes
        ' Substring throw.
        Dim dchar = retStr.Substring(4, 1)
        ' For example, "20210701" parses to July 1, 2021.
        If IsNumeric(dchar) And retStr.Length = 8 Then
            cont = DateTime.ParseExact(UtilString.removeBlank(retStr), UtilString.removeBlank(cmpList(0)), System.Globalization.DateTimeFormatInfo.InvariantInfo)
        ElseIf Not IsNumeric(dchar) And retStr.Length >= 8 Then ' yyyy년MM월dd일
            ' For example, "2021년 7월 1일" loses its spaces and matches "yyyy년M월d일"; any text after
            ' 일 would make ParseExact throw.
            If (retStr.Contains("년") And retStr.Contains("월") And retStr.Contains("일")) Then
                cont = DateTime.ParseExact(UtilString.removeBlank(retStr), UtilString.removeBlank(cmpList(1)), System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else

                ' Every occurrence of the separator becomes "/", and a trailing one is dropped.
                ' For example, "2021. 7. 1." becomes "2021.7.1.", then "2021/7/1/", then
                ' "2021/7/1".
                retStr = retStr.Replace(dchar, "/")
                Dim endIdx = retStr.LastIndexOf("/")
                If endIdx + 1 = retStr.Length Then
                    retStr = retStr.Substring(0, endIdx)
                End If
                Try
                    cont = DateTime.ParseExact(UtilString.removeBlank(retStr), UtilString.removeBlank(cmpList(2)), System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Catch ex As Exception
                    ' The retry keeps only the first ten characters, enough for "yyyy/MM/dd", so
                    ' text trailing a full date is discarded.
                    If retStr.Length > 10 Then
                        retStr = retStr.Substring(0, 10)
                    End If
                    cont = DateTime.ParseExact(UtilString.removeBlank(retStr), UtilString.removeBlank(cmpList(2)), System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End Try

            End If
        End If
        ' Inputs matching no branch, such as eight-plus characters with a digit fifth but not
        ' exactly eight long, return New DateTime, which equals DateTime.MinValue.
        Return cont

    End Function

    ''' <summary>
    ''' Finds the index and validity end date for each clause of the text and adds one LawValidDate
    ''' row per distinct first index. Clauses with the same first index are merged into the existing
    ''' row.
    ''' </summary>
    Private Sub parseADValidDateContents(ByVal adValidDateText As String, ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList)

        Try
            Dim tmpindx As String = ""
            Dim indxtype As LawEditor.FrameWork.Com.LawPartType = Nothing

            ' The item's own index comes from PARSE_ITEM_CONT when it yields a symbol. Otherwise
            ' it is rebuilt from the list type and item numbers. It is stored on every row as
            ' tmpindx.
            Dim tmpLawPart As LawPart = IndexParser.PARSE_ITEM_CONT(adValidDateText, Nothing)

            If tmpLawPart IsNot Nothing AndAlso tmpLawPart.m_indx_symb.Length > 0 Then
                tmpindx = tmpLawPart.m_indx_symb
                indxtype = tmpLawPart.m_indx_type
            Else
                indxtype = IndexParser.ITEM_LIST_TYPE(adValidDateText)

                Dim indxNo1 As Integer
                Dim indxNo2 As Integer
                IndexParser.ITEM_NO(adValidDateText, indxtype, indxNo1, indxNo2)
                tmpindx = IndexParser.getIndexDesc(indxtype, indxNo1, indxNo2)
            End If

            ' When the item is a LawPartType.Hang and the first 항 symbol appears after the start
            ' of the text, "제1항" is appended to the index.
            If indxtype = LawPartType.Hang AndAlso adValidDateText.IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) > 0 Then
                tmpindx += "제1항"
            End If

            ' The text must contain "유효기간"; otherwise IndexOf gives -1, Substring throws, and the
            ' error is rethrown below.
            Dim strlawValidDate = adValidDateText.Substring(adValidDateText.IndexOf("유효기간"))
            ' Skips past the first ")" after "유효기간", so a heading such as "(유효기간)" is dropped.
            strlawValidDate = strlawValidDate.Substring(strlawValidDate.IndexOf(")") + 1).Trim

            Dim strindex As String = ""
            Dim strindxDesc As String = ""

            strindex = LawEditor.FrameWork.Com.UtilString.splitForeTailText(strlawValidDate, True).Trim
            strindxDesc = LawEditor.FrameWork.Com.UtilString.splitForeTailText(strlawValidDate, False).Trim

            Dim datatable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LawValidDate)

            Dim baseClss As New LawPGUtilComWork
            ' Text matching the skip pattern ends the method with no rows added.
            If LawEditor.FrameWork.Com.UtilString.hasMatches(strindex, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_PRE_SKIP) Then
                Exit Sub
            End If
            ' Only text matching the connect pattern is processed; anything else adds nothing.
            ' Each "효력을 가지…" ending is turned into "#" so the text splits into one piece per
            ' clause.
            If LawEditor.FrameWork.Com.UtilString.hasMatches(strindex, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_CONNECT) Then

                strindex = strindex.Replace("효력을 가지고", "#").Replace("효력을 가지며", "#").Replace("효력을 가진다", "#")
                For Each conts As String In strindex.Split(New String() {"#"}, StringSplitOptions.None)

                    Dim tmpstridx As String = conts

                    Dim movedDt As String = ""
                    Dim DtStr As String = ""
                    ' Pieces shorter than five characters are treated as leftovers of the split
                    ' and skipped.
                    If tmpstridx.Trim.Length < 5 Then
                        Continue For
                    End If

                    ' The fixed-date pattern is tried before the degree pattern. "까지" is stripped
                    ' so makeDateFormat gets a bare date.
                    If LawEditor.FrameWork.Com.UtilString.hasMatches(tmpstridx, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_DATE_FIX) Then
                        DtStr = LawEditor.FrameWork.Com.UtilString.getFirstMatch(tmpstridx, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_DATE_FIX)
                        DtStr = DtStr.Replace("까지", "")
                    ElseIf LawEditor.FrameWork.Com.UtilString.hasMatches(tmpstridx, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_DATE_DEGREE) Then
                        DtStr = LawEditor.FrameWork.Com.UtilString.getFirstMatch(tmpstridx, LawEditor.FrameWork.Com.PatternDefined.AD_VALID_DATE_CONTENTS_DATE_DEGREE)
                    Else
                        Continue For
                    End If

                    If (DtStr.Trim.Length = 0) Then
                        Continue For
                    End If

                    ' Keeps only the text before the date, which holds the indexes the date
                    ' applies to.
                    tmpstridx = tmpstridx.Substring(0, tmpstridx.IndexOf(DtStr)).Trim

                    Dim tmpEmendIdx As Integer = tmpstridx.IndexOf("개정규정 중")
                    Dim tmpSelectIdx As Integer = tmpstridx.IndexOf("에 관한 부분은")

                    ' For "제3조 개정규정 중 벌칙에 관한 부분은", emendIdx is 4 and selectIdx is 13. The length
                    ' is 13 + 7 - 4 = 16, giving "개정규정 중 벌칙에 관한 부분" and leaving "제3조".
                    If tmpEmendIdx > 0 And tmpSelectIdx > 0 And tmpSelectIdx > tmpEmendIdx Then
                        ' strindxDesc is shared by all pieces, so a description set here stays for
                        ' later pieces that have none of their own.
                        strindxDesc = tmpstridx.Substring(tmpEmendIdx, tmpSelectIdx + "에 관한 부분".Length - tmpEmendIdx).Trim
                        tmpstridx = tmpstridx.Substring(0, tmpstridx.IndexOf(strindxDesc)).Trim
                    End If

                    ' Only cut when the phrase comes after the start, so a piece that begins with
                    ' it is kept whole.
                    If tmpstridx.IndexOf("의 개정규정은") > 0 Then
                        tmpstridx = tmpstridx.Substring(0, tmpstridx.IndexOf("의 개정규정은")).Trim
                    End If

                    movedDt = tmpstridx

                    Dim tmpList As List(Of String) = New List(Of String)
                    Dim tmpNums As List(Of Integer) = New List(Of Integer)
                    IndexParser.getIncludedIndiesList(movedDt, tmpList, tmpNums, True, True)

                    ' Records the first indexes already written for this piece; it starts empty
                    ' for each piece, so merging happens only within one clause.
                    Dim tmpVdateList As New List(Of String)

                    For Each dstr As String In tmpList

                        Dim tmpList_indx As New List(Of String)
                        Dim tmpList_indxType As New List(Of LawPartType)

                        IndexParser.PARSE_ITEM_FROM_ROW(dstr, tmpList_indx, tmpList_indxType)

                        ' Only entries whose first parsed part is LawPartType.Hang produce or
                        ' extend a row; all other entries are dropped.
                        If tmpList_indx.Count > 0 AndAlso tmpList_indxType.Count > 0 AndAlso tmpList_indxType(0) = LawPartType.Hang Then
                            If tmpVdateList.Contains(tmpList_indx(0)) Then

                                For Each row As DataRow In datatable.Rows
                                    ' Every existing row whose column 2 starts with the same first
                                    ' index gets this entry appended after a comma.
                                    If row(2).ToString.StartsWith(tmpList_indx(0)) Then
                                        row(2) += ", " & dstr
                                    End If
                                Next
                            Else
                                tmpVdateList.Add(tmpList_indx(0))
                                Dim strValid As String = ""

                                If strindxDesc.Length > 0 Then
                                    strValid = strindxDesc
                                End If

                                Dim tmpDt_type As String = ""
                                ' DtStr is overwritten with the "yyyy. M. d." form, and later rows
                                ' of this piece parse it again. This works because "2021. 7. 1."
                                ' takes makeDateFormat's slash path back to July 1, 2021.
                                Dim effDt As Date = baseClss.makeDateFormat(DtStr)
                                DtStr = effDt.ToString("yyyy. M. d.")
                                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawValidDate(-1, tmpDt_type, dstr, strValid, DtStr, tmpindx)

                            End If
                        End If

                    Next
                Next
            End If

        Catch exth As System.Threading.ThreadInterruptedException
        Catch exta As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Other failures, such as a missing "유효기간", go back to the caller; thread interruption
            ' or abort ends quietly, keeping rows already added.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes every carriage return and line feed; null or empty input gives "".
    ''' </summary>
    Public Function removeCrLf(ByVal str As String) As String
        Dim rtnCont As String = ""
        If Not (String.IsNullOrEmpty(str) OrElse str.Length = 0) Then

            rtnCont = str.Replace(vbCr, "").Replace(vbLf, "").Replace(vbCrLf, "")
        End If
        Return rtnCont
    End Function
#End Region

End Class
