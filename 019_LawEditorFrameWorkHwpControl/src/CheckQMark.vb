' Converts straight quotation marks into curly opening and closing marks, both in HWP documents
' and in plain strings. For documents, CheckReplace loads the data into a temporary LEHwpEdit and
' handles double marks before single ones. It turns every straight mark into a closing placeholder
' token, flips those after a space to opening tokens, and walks each paragraph to repair
' unbalanced counts before swapping the tokens for curly characters. For plain text, updatePlain
' first balances the existing curly marks by their counts and then converts any straight marks
' that remain. Unbalanced paragraphs have their bracketed groups, found by GetGroupConTent,
' corrected separately from the surrounding text.
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions
Imports System.Threading
Public Class CheckQMark

    ''' <summary>
    ''' Returns the curly character when bTagString is True, otherwise a placeholder token used
    ''' while editing inside the HWP control. Opening and closing tokens of one type have equal
    ''' length (4 for double, 3 for single), so overwriting one with the other keeps every later
    ''' offset in a paragraph valid.
    ''' </summary>
    Private Shared Function GetQMarkString(ByVal QMType As QMarkType, ByVal bFront As Boolean, ByVal bTagString As Boolean) As String
        Dim sRet As String = ""
        Select Case QMType
            Case QMarkType.DQM
                If bTagString Then
                    If bFront Then sRet = ChrW(&H201C) Else sRet = ChrW(&H201D)

                Else
                    If bFront Then sRet = "|66|" Else sRet = "|99|"
                End If
            Case QMarkType.SQM
                If bTagString Then
                    If bFront Then sRet = ChrW(&H2018) Else sRet = ChrW(&H2019)
                Else
                    If bFront Then sRet = "|6|" Else sRet = "|9|"
                End If
        End Select
        Return sRet
    End Function

    ''' <summary>
    ''' Returns the converted document data, or Nothing when a thread interrupt or abort is caught,
    ''' since those catches fall through to the final Return. Using disposes the control on every
    ''' path.
    ''' </summary>
    Public Function CheckReplace(ByVal sData As String, Optional ByVal viewLoading As Boolean = True) As String

        Using oHwpCtrl As New LEHwpEdit
            Try
                oHwpCtrl.UtilHwp.SetData(sData, False)

                ' Each pass converts its own mark type all the way to curly characters before the
                ' next pass starts.
                CheckReplace(oHwpCtrl, QMarkType.DQM, viewLoading)
                CheckReplace(oHwpCtrl, QMarkType.SQM, viewLoading)
                Return oHwpCtrl.UtilHwp.GetData(False)

            Catch exThread As ThreadInterruptedException

            Catch exAbort As ThreadAbortException

            Catch ex As Exception
                Throw ex
            End Try
        End Using
        Return Nothing
    End Function


    Public Shared Function updatePlain(ByVal inText As String) As String
        inText = updatePlain(inText, QMarkType.DQM)
        inText = updatePlain(inText, QMarkType.SQM)
        Return inText
    End Function

    ''' <summary>
    ''' Works on curly characters and straight marks, not on placeholder tokens: the curly marks are
    ''' balanced by their counts first, and any straight marks are then converted.
    ''' </summary>
    Public Shared Function updatePlain(ByVal inText As String, ByVal markType As QMarkType) As String
        Dim replaceContent As String
        Dim sQmarkTagOpen As String = GetQMarkString(markType, True, True)

        Dim sQmarkTagClose As String = GetQMarkString(markType, False, True)

        Dim nStCount As Integer = UtilString.containCount(inText, sQmarkTagOpen)
        Dim nEndCount As Integer = UtilString.containCount(inText, sQmarkTagClose)

        Dim nErrQuotation As Integer
        Dim replaceQuotationMark As String = ""

        Select Case markType
            Case QMarkType.DQM
                replaceQuotationMark = """"
            Case QMarkType.SQM
                replaceQuotationMark = "'"
        End Select

        ' With exactly two more openings than closings, the last opening becomes a closing; for
        ' example, three openings and one closing become two and two. A difference of 0 or 1 is
        ' left as it is. The +1 relies on each curly mark being a single character.
        If nStCount - nEndCount = 2 Then
            Dim nFrontCount As Integer = inText.LastIndexOf(sQmarkTagOpen)
            If nFrontCount >= 0 Then
                inText = inText.Substring(0, nFrontCount) & GetQMarkString(markType, False, True) & inText.Substring(nFrontCount + 1)
            End If
        ElseIf nEndCount - nStCount = 2 Then
            Dim nEndCountCnt As Integer = inText.IndexOf(sQmarkTagClose)
            If nEndCountCnt >= 0 Then
                inText = inText.Substring(0, nEndCountCnt) & GetQMarkString(markType, True, True) & inText.Substring(nEndCountCnt + 1)
            End If
        ElseIf Math.Abs(nEndCount - nStCount) > 2 Then

            inText = UtilString.replaceAll(inText, GetQMarkString(markType, True, True), replaceQuotationMark)
            inText = UtilString.replaceAll(inText, GetQMarkString(markType, False, True), replaceQuotationMark)
        End If


        nErrQuotation = UtilString.containCount(inText, replaceQuotationMark)
        If nErrQuotation > 0 Then

            ' A straight mark at the start of the trimmed text is taken as an opening.
            If inText.Trim.StartsWith(replaceQuotationMark) Then
                inText = UtilString.ReplaceFirst(inText, replaceQuotationMark, GetQMarkString(markType, True, True), 0)
            End If


            ' Matching runs on the trimmed text, but each matched substring is replaced by value,
            ' so every occurrence of it in inText changes, not only the matched one.
            If Regex.IsMatch(inText.Trim, PatternDefined.PTTN_START_CHAR_QUOTE_OPEN & replaceQuotationMark) Then
                Dim mathes As MatchCollection = Regex.Matches(inText.Trim, PatternDefined.PTTN_START_CHAR_QUOTE_OPEN & replaceQuotationMark)
                For index As Integer = 0 To mathes.Count - 1

                    replaceContent = mathes(index).Value
                    inText = inText.Replace(replaceContent, replaceContent.Replace(replaceQuotationMark, GetQMarkString(markType, True, True)))

                Next
            End If

            ' Any straight mark still left is treated as a closing.
            inText = UtilString.replaceAll(inText, replaceQuotationMark, GetQMarkString(markType, False, True))
        End If
        Return inText

    End Function

    ''' <summary>
    ''' Edits the control's document in place and leaves the cursor at the document start. It exits
    ''' at once when a top-down search finds no straight mark of this type.
    ''' </summary>
    Public Sub CheckReplace(ByVal inHwpCtrl As LEHwpEdit, ByVal QMType As QMarkType, Optional ByVal viewLoading As Boolean = True)
        Dim reqQMarkTag As String = ""
        Try
            'Hwp Setting

            Dim sQMarkText As String = ""
            Select Case QMType
                Case QMarkType.DQM
                    sQMarkText = """"
                Case QMarkType.SQM
                    sQMarkText = "'"
            End Select


            If Not (inHwpCtrl.UtilHwp.findText(sQMarkText, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then Exit Sub

            inHwpCtrl.UtilHwp.MoveToBegin()
            ' Every straight mark becomes a closing token, and one preceded by a space is then
            ' flipped to an opening token, so in say "hi" the mark before hi opens and the one
            ' after closes.
            inHwpCtrl.UtilHwp.replaceAllText(sQMarkText, GetQMarkString(QMType, False, False), True)
            inHwpCtrl.UtilHwp.MoveToBegin()
            inHwpCtrl.UtilHwp.replaceAllText(" " & GetQMarkString(QMType, False, False), " " & GetQMarkString(QMType, True, False), True)
            ' Moving to the end lets GetPos report the last paragraph index, which sets both the
            ' progress range and the loop's stop test.
            inHwpCtrl.UtilHwp.MoveToEnd()

            Dim nCurPos As Integer
            Dim nParaMax As Integer
            Dim nParaPos As Integer
            Dim nParaNow As Integer
            Dim Value As String

            inHwpCtrl.UtilHwp.GetPos(nCurPos, nParaMax, nParaPos)

            If viewLoading = True And LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarInitSecond(0, nParaMax, 1)
                LoadingHelper.LoadingMessage("", "특수문자를 자동으로 교정합니다.")
            End If

            inHwpCtrl.UtilHwp.MoveToBegin()
            ' The test after MoveNextPara compares the paragraph just handled with the last one,
            ' so the final paragraph is processed before the loop ends; a one-paragraph document
            ' makes exactly one pass.
            Do
                If viewLoading = True And LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If

                inHwpCtrl.UtilHwp.GetPos(nCurPos, nParaNow, nParaPos)
                Dim nFrontQutation As Integer = 0
                Dim nBackQutation As Integer = 0
                ' The position is restored after each count, so the SelectText offsets below stay
                ' relative to this paragraph.
                inHwpCtrl.UtilHwp.MoveParaBegin()

                nFrontQutation = GetQuotationCuount(inHwpCtrl, GetQMarkString(QMType, True, False), nParaNow)
                inHwpCtrl.UtilHwp.SetPos(nCurPos, nParaNow, nParaPos)
                nBackQutation = GetQuotationCuount(inHwpCtrl, GetQMarkString(QMType, False, False), nParaNow)
                inHwpCtrl.UtilHwp.SetPos(nCurPos, nParaNow, nParaPos)

                Value = ""
                inHwpCtrl.UtilHwp.GetTextPara(Value)

                Dim nIndex As Integer = 0
                ' With two openings and no closing, the second opening found when searching from
                ' offset 1 is overwritten with a closing token.
                If nFrontQutation = 2 And nBackQutation = 0 Then

                    nIndex = Value.IndexOf(GetQMarkString(QMType, True, False), nIndex + 1)

                    If nIndex > -1 Then
                        nIndex = Value.IndexOf(GetQMarkString(QMType, True, False), nIndex + 1)
                        If nIndex > -1 Then
                            inHwpCtrl.UtilHwp.SelectText(nParaNow, nIndex, nParaNow, nIndex + GetQMarkString(QMType, True, False).ToString.Length)
                            inHwpCtrl.UtilHwp.InsertText(GetQMarkString(QMType, False, False))
                        End If
                    End If

                ElseIf nFrontQutation = 0 And nBackQutation = 2 Then

                    nIndex = Value.IndexOf(GetQMarkString(QMType, False, False), nIndex)

                    If nIndex > -1 Then
                        inHwpCtrl.UtilHwp.SelectText(nParaNow, nIndex, nParaNow, nIndex + GetQMarkString(QMType, False, False).ToString.Length)
                        inHwpCtrl.UtilHwp.InsertText(GetQMarkString(QMType, True, False))
                    End If

                ElseIf nFrontQutation <> nBackQutation Then
                    Dim sTextmst As String = GetGroupContentMst(Value, QMType)

                    Dim nChkIdx As Integer = -1
                    Do

                        nChkIdx = sTextmst.IndexOf(GetQMarkString(QMType, True, False), nChkIdx + 1)
                        If nChkIdx = -1 Then Exit Do
                        inHwpCtrl.UtilHwp.SelectText(nParaNow, nChkIdx, nParaNow, nChkIdx + GetQMarkString(QMType, True, False).ToString.Length)
                        inHwpCtrl.UtilHwp.InsertText(GetQMarkString(QMType, True, False))
                    Loop While (True)

                End If

                inHwpCtrl.UtilHwp.MoveNextPara()
            Loop While (nParaMax <> nParaNow)
            ' Tokens become curly characters only after every paragraph is done, so the
            ' per-paragraph counts see tokens alone.
            inHwpCtrl.UtilHwp.MoveToBegin()
            inHwpCtrl.UtilHwp.replaceAllText(GetQMarkString(QMType, True, False), GetQMarkString(QMType, True, True), True)
            inHwpCtrl.UtilHwp.MoveToBegin()
            inHwpCtrl.UtilHwp.replaceAllText(GetQMarkString(QMType, False, False), GetQMarkString(QMType, False, True), True)

            Dim sPara As String = inHwpCtrl.UtilHwp.GetData(False)

        Catch exThread As ThreadInterruptedException
            Throw

        Catch exAbort As ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Strips the bracket contents out of the text, corrects the remainder and each group
    ''' separately, then reinserts each group right after its opening bracket. Groups come in order
    ''' of opening position and GetQuotationReplace keeps lengths unchanged, so each StartMatch
    ''' index becomes valid again once the earlier groups are back. Any exception falls back to
    ''' correcting the whole text at once.
    ''' </summary>
    Private Function GetGroupContentMst(ByVal sTxt As String, ByVal QMType As QMarkType) As String
        Dim sRet As String = sTxt
        Try
            ' sRet is passed ByRef and comes back with the group contents removed and the brackets
            ' kept.
            Dim QMarkDataList As List(Of CheckQMarkContentData) = GetGroupConTent(sRet)

            sRet = GetQuotationReplace(sRet, GetQMarkString(QMType, True, False), GetQMarkString(QMType, False, False))

            For Each mstQMarkD As CheckQMarkContentData In QMarkDataList
                Dim sGroup As String = GetQuotationReplace(mstQMarkD.Content, GetQMarkString(QMType, True, False), GetQMarkString(QMType, False, False))
                sRet = sRet.Insert(mstQMarkD.StartMatch.Index + 1, sGroup)
            Next


        Catch ex As Exception
            sRet = GetQuotationReplace(sTxt, GetQMarkString(QMType, True, False), GetQMarkString(QMType, False, False))
        End Try



        Return sRet
    End Function

    ''' <summary>
    ''' Flattens nested groups recursively. Each group's content is parsed again, groups without an
    ''' inner bracket go to QMarkDataListMst, and groups with one are descended into.
    ''' </summary>
    Private Sub GetGroupContentSub(ByRef QMarkDataListRe As List(Of CheckQMarkContentData), ByRef QMarkDataListMst As List(Of CheckQMarkContentData))
        Dim lstQMarkData As New List(Of CheckQMarkContentData)
        For Each QMarkD As CheckQMarkContentData In QMarkDataListRe
            lstQMarkData = GetGroupConTent(QMarkD.Content)
            QMarkDataListMst.AddRange(lstQMarkData.FindAll(Function(x) x.IsINQMark = False))
            Dim lstReQMarkData As List(Of CheckQMarkContentData) = lstQMarkData.FindAll(Function(x) x.IsINQMark = True)
            If lstReQMarkData.Count > 0 Then
                GetGroupContentSub(lstReQMarkData, QMarkDataListMst)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the token in the text of the paragraph at the cursor, as returned by GetParaText(-1).
    ''' </summary>
    Private Function GetQuotationCuount(ByVal reqHwpCtrl As LEHwpEdit, ByVal QuotationMark As String, ByVal nParaNow As Integer) As Integer
        Dim nRet As Integer = 0
        Dim sGetParaText As String = reqHwpCtrl.UtilHwp.GetParaText(-1)
        nRet = UtilString.containCount(sGetParaText, QuotationMark)
        Return nRet
    End Function

    ''' <summary>
    ''' Scans left to right and decides whether each closing token really opens a quote. A closing
    ''' token with no opening since the last checked position becomes an opening, while one preceded
    ''' by an opening is kept. One directly after an opening also becomes an opening, and the next
    ''' two kept closings end that nested state. For example, in "|99|a|99|" the token at 0 has no
    ''' opening before it and becomes "|66|", while the one at 5 follows it and stays.
    ''' </summary>
    Private Function GetQuotationReplace(ByVal sTxt As String, ByVal FrontQuotationMark As String, ByVal BackQuotationMark As String) As String
        Dim sRe As String = sTxt
        Dim nOldIndex As Integer = 0
        Dim bOverLapping As Boolean = False
        Dim nOverLappingCnt As Integer = 0

        Do
            Dim nindex As Integer = sRe.IndexOf(BackQuotationMark, If(nOldIndex = 0, 0, nOldIndex + 1))

            If nindex = -1 Then
                nindex = sRe.IndexOf(FrontQuotationMark, nOldIndex + 1)
            End If
            If nindex = -1 Then Exit Do

            Dim ChkIndex As Integer = sRe.IndexOf(FrontQuotationMark, nOldIndex, nindex - nOldIndex)
            ' Stops when the search makes no progress, so the same index is never handled twice.
            If nOldIndex = nindex And nindex <> 0 Then Exit Do

            If ChkIndex >= 0 And ChkIndex + FrontQuotationMark.Length = nindex Then
                bOverLapping = True
                nOverLappingCnt = 0
            ElseIf bOverLapping = True Or (nOldIndex <> 0 And ChkIndex >= nOldIndex) Or (nOldIndex = 0 And ChkIndex >= 0 And nindex > ChkIndex) Then
                nOldIndex = nindex
                nOverLappingCnt += 1

                If nOverLappingCnt = 2 Then
                    bOverLapping = False
                End If

                Continue Do
            End If

            ' Removing and inserting equal-length tokens keeps the string length and all later
            ' indexes unchanged.
            sRe = sRe.Remove(nindex, BackQuotationMark.Length)
            sRe = sRe.Insert(nindex, FrontQuotationMark)
            nOldIndex = nindex

        Loop While (True)


        Return sRe
    End Function


    ''' <summary>
    ''' Pairs each opening bracket with the first matching closing bracket whose match ordinal is at
    ''' least its own. It records the text between them and removes that text's first occurrence
    ''' from sTxt, so "a(b)c" yields "b" and sTxt becomes "a()c". IsINQMark is set when the content
    ''' holds another opening bracket. An opener with no match is skipped, and a closer lying before
    ''' its opener gives a negative length, which makes Substring throw.
    ''' </summary>
    Public Function GetGroupConTent(ByRef sTxt As String) As List(Of CheckQMarkContentData)
        Dim sRes As String = sTxt
        Dim fSeach As String
        Dim lSeach As String
        Dim matchsFirst As MatchCollection
        Dim matchsLast As MatchCollection
        Dim qMarkGroupDic As New Dictionary(Of String, String)
        Dim QMarkDataList As List(Of CheckQMarkContentData)

        qMarkGroupDic.Add("(", ")")
        qMarkGroupDic.Add("「", "」")
        qMarkGroupDic.Add("<", ">")
        qMarkGroupDic.Add("[", "]")
        qMarkGroupDic.Add("{", "}")

        fSeach = "\(|「|<|\[|{"
        lSeach = "\)|」|>|\]|}"

        matchsFirst = Regex.Matches(sTxt, fSeach)
        matchsLast = Regex.Matches(sTxt, lSeach)

        QMarkDataList = New List(Of CheckQMarkContentData)

        Dim sAppand As String
        Dim nIndex As Integer
        Dim sFindTxt As String

        For i As Integer = 0 To matchsFirst.Count - 1
            ' The lookup always succeeds because the pattern matches only the dictionary's keys.
            sAppand = qMarkGroupDic(matchsFirst(i).Value)
            For j As Integer = i To matchsLast.Count - 1
                If matchsLast(j).Value = sAppand Then
                    nIndex = matchsLast(j).Index - matchsFirst(i).Index - 1
                    sFindTxt = sTxt.Substring(matchsFirst(i).Index + 1, nIndex)
                    Dim m3 As Match = Regex.Match(sFindTxt, fSeach)
                    Dim bChk As Boolean = Not String.IsNullOrEmpty(m3.Value)
                    sRes = UtilString.ReplaceFirst(sRes, sFindTxt, "", 0)
                    QMarkDataList.Add(New CheckQMarkContentData(sFindTxt, matchsFirst(i), matchsLast(j), bChk))
                    Exit For
                End If
            Next

        Next
        sTxt = sRes

        Return QMarkDataList
    End Function

End Class

''' <summary>
''' Holds one bracketed group: its inner text, the matches of its brackets (whose indexes refer to
''' the parsed text) and whether the text holds another opening bracket.
''' </summary>
Public Class CheckQMarkContentData
    Public Sub New(ByVal Content As String, ByVal StartMatch As System.Text.RegularExpressions.Match, ByVal EndMatch As System.Text.RegularExpressions.Match, ByVal IsINQMark As Boolean)
        Me.Content = Content
        Me.StartMatch = StartMatch
        Me.EndMatch = EndMatch
        Me.IsINQMark = IsINQMark
    End Sub
    Property Content As String
    Property StartMatch As Match
    Property EndMatch As Match
    Property IsINQMark As Boolean = False


End Class
