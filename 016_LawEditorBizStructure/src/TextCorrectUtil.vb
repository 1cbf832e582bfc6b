' Corrects special characters and revision-history notes in legal documents, either inside an
' LEHwpEdit control or in plain strings. The string overload of updateSpecCharsHwp loads the data
' into a temporary control and passes it to the control overload. That overload calls
' UtilString.updateSpecCharsList and then walks UtilString.gv_specCharsList, replacing each
' variant or numeric reference with its group's entry 0. correctRevisionHistoryTags steps through
' the paragraphs and calls updateParaHistoryTag on each one. That method rewrites, normalises and
' optionally colours the bracketed notes at the caret paragraph, then restores the caret. The
' shared functions updateSpecChars and replaceSpecChars do the text-only equivalent without a
' control.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Threading
Imports LawEditor.Biz.Structure.View


''' <summary>
''' Declares no fields, so nothing carries over between calls; every method works only on the
''' control or string passed in and on UtilString's shared list.
''' </summary>
Public Class TextCorrectUtil
    ''' <summary>
    ''' Loads the data into a throwaway LEHwpEdit, corrects it there through the control overload,
    ''' and reads the result back with GetData. The ByRef arguments receive the counts and the
    ''' character list filled by the overload, and Using disposes the control on every exit path.
    ''' </summary>
    Public Function updateSpecCharsHwp(ByVal sData As String, Optional ByRef No As Integer = 0, Optional ByRef list As List(Of String) = Nothing, Optional ByRef foundCount As Integer = 0, Optional ByRef viewLoading As Boolean = True) As String
        Using hwpCtrl As New LEHwpEdit
            Try
                hwpCtrl.UtilHwp.SetData(sData, False)
                ' The overload's own return value is ignored; the corrected document is read from
                ' the control on the next line.
                updateSpecCharsHwp(hwpCtrl, No, list, foundCount, viewLoading)
                sData = hwpCtrl.UtilHwp.GetData(False)
                Return sData

            Catch tae As ThreadAbortException
                '스레드가 종료됨
            Catch tie As ThreadInterruptedException
                '스레드가 종료됨
            Catch exp As Exception
                Throw exp
            End Try
        End Using
        ' Reached only after a caught thread exception did not propagate; the function then ends
        ' without a Return and yields Nothing.
        MessageHelper.openMessageYesNoCancel("1")
    End Function

    ''' <summary>
    ''' Each group in gv_specCharsList holds the replacement at entry 0 and variants from entry 1
    ''' onward, and every variant found in the document is replaced by entry 0. No rises once per
    ''' variant handled, foundCount accumulates totals and list receives the corrected characters,
    ''' all ByRef. The function never sets a return value, so results reach the caller only through
    ''' the control and these arguments.
    ''' </summary>
    Public Function updateSpecCharsHwp(ByRef reqHwpCtrl As LEHwpEdit, Optional ByRef No As Integer = 0, Optional ByRef list As List(Of String) = Nothing, Optional ByRef foundCount As Integer = 0, Optional ByRef viewLoading As Boolean = True) As String
        Dim orgCharCode As String = "", specCount As Integer = 0
        ' Keys are replacement characters recorded by the numeric-reference path. Values are
        ' stored as the string "1" and converted back to Integer when summed, and a repeated key
        ' makes Add throw inside the Try below.
        Dim foundCountList As New Dictionary(Of String, String)
        ' Loading-screen output needs both viewLoading and LoadingHelper.bFirstShow; the same pair
        ' guards the per-group steps and the final message clear.
        If viewLoading = True And LoadingHelper.bFirstShow = True Then
            '' 최초 프로그램 구동시에는 퇴화 경고메시지 후에 출력되므로 progress bar 가 자주 리셋되는 문제점 발생으로 이부분은 silent 하게 변환한다.
            LoadingHelper.ProgressBarInitSecond(0, 100, 1)
            LoadingHelper.LoadingMessage("", "문서 내 특수문자를 교정하고 있습니다.")
        End If
        ' Must run before the loop, whose bounds and lookups all read gv_specCharsList.
        UtilString.updateSpecCharsList()
        Try

            Dim step_pos As Integer = 0, pre_step_pos As Integer = 0
            If viewLoading Then LoadingHelper.ProgressBarPerformStep(5, "") ' initialization


            For idx As Integer = 0 To UtilString.gv_specCharsList.Count - 1
                If viewLoading = True And LoadingHelper.bFirstShow = True Then
                    ' The Double result is rounded to Integer with banker's rounding: with 10
                    ' groups, idx 2 gives 2.5 and becomes 2, while idx 3 gives 3.5 and becomes 4.
                    step_pos = (5 + idx * 20) / UtilString.gv_specCharsList.Count
                    ' Skips the call when rounding gives the same step as the previous group, so
                    ' the bar is not stepped again for an unchanged value.
                    If (pre_step_pos <> step_pos) Then
                        LoadingHelper.ProgressBarPerformStep(step_pos, "")
                    End If
                    pre_step_pos = step_pos
                End If
                ' Read once per group, so text changed for an earlier variant is not seen by later
                ' variants of the same group until the next group re-reads it.
                Dim doc_text As String = reqHwpCtrl.UtilHwp.GetText(False)
                ' Starts at 1 because entry 0 is the replacement, not a variant.
                For depth_idx As Integer = 1 To UtilString.gv_specCharsList(idx).Count - 1

                    ' The code value is hex and is turned into a decimal reference, for example
                    ' "41" becomes 65 and then "&#65;".
                    If doc_text.IndexOf("&#" & Convert.ToInt32(UtilString.getSpecCodeValue(idx, depth_idx), 16) & ";") >= 0 Then  '문서내에 깨진 문자가 존재하면

                        ' Returns the caret to the top so the searches below start from the
                        ' beginning of the document, not from where the previous replacement left
                        ' it.
                        reqHwpCtrl.UtilHwp.MoveFileTop()
                        If reqHwpCtrl.UtilHwp.findText(UtilString.getSpecCharsValue(idx, depth_idx)) _
                          Or reqHwpCtrl.UtilHwp.findText("&#" & Convert.ToInt32(UtilString.getSpecCodeValue(idx, depth_idx), 16) & ";") Then

                            Try
                                ' A literal variant takes priority and is replaced everywhere;
                                ' otherwise the replacement character is inserted at the numeric
                                ' reference just found.
                                If reqHwpCtrl.UtilHwp.findText(UtilString.getSpecCharsValue(idx, depth_idx)) Then
                                    reqHwpCtrl.UtilHwp.replaceAllText(UtilString.getSpecCharsValue(idx, depth_idx), UtilString.getSpecCharsValue(idx, 0), True)
                                ElseIf reqHwpCtrl.UtilHwp.findText("&#" & Convert.ToInt32(UtilString.getSpecCodeValue(idx, depth_idx), 16) & ";") Then
                                    reqHwpCtrl.UtilHwp.InsertText(UtilString.getSpecCharsValue(idx, 0))
                                End If

                                ' Runs after either branch. A second hit for the same replacement
                                ' character throws here, is logged, and leaves the first entry in
                                ' place.
                                foundCountList.Add(UtilString.getSpecCharsValue(idx, 0), 1)

                            Catch exp As Exception
                                UtilLog.DateLog("[Exception] " & exp.Message)
                            End Try

                            Try
                                ' Uses the stored code as it stands, without the hex-to-decimal
                                ' step used above, so code "41" makes this look for "&#41;".
                                reqHwpCtrl.UtilHwp.replaceAllText("&#" & UtilString.getSpecCodeValue(idx, depth_idx) & ";", UtilString.getSpecCharsValue(idx, 0), True)
                            Catch exp As Exception
                                UtilLog.DateLog("[Exception] " & exp.Message)
                            End Try
                            ' Counts the variant once, however many occurrences were replaced.
                            specCount += 1
                            No += 1
                        End If

                    ElseIf doc_text.IndexOf(UtilString.gv_specCharsList(idx)(depth_idx)) >= 0 Then  '문서내에 깨진 문자가 존재하면
                        ' Handles variants present only as literal characters. These hits raise
                        ' specCount but are never added to foundCountList.
                        reqHwpCtrl.UtilHwp.MoveFileTop()
                        reqHwpCtrl.UtilHwp.replaceAllText(UtilString.gv_specCharsList(idx)(depth_idx), UtilString.gv_specCharsList(idx)(0), True)
                        specCount += 1
                        No += 1
                    End If
                Next
                ' Per-group counts reach foundCount and list only while foundCountList is still
                ' empty. Once any reference hit has been recorded, later groups contribute only
                ' through the dictionary loop after the outer loop.
                If foundCountList.Count = 0 And specCount <> 0 Then
                    foundCount += specCount
                    orgCharCode = String.Format("{0}", UtilString.getSpecCharsValue(idx, 0))
                    ' Created on demand and, being ByRef, handed back to the caller.
                    If list Is Nothing Then list = New List(Of String)
                    list.Add(orgCharCode)
                End If
                ' Resets the count so each group is judged on its own replacements.
                specCount = 0
            Next
            ' Each recorded replacement character adds its stored "1" to foundCount and is
            ' appended to list, so this path counts characters, not occurrences.
            If foundCountList.Count <> 0 Then
                Dim kies As Dictionary(Of String, String).KeyCollection = foundCountList.Keys

                Dim key As String
                For Each key In kies
                    foundCount += foundCountList.Item(key)
                    orgCharCode = String.Format("{0}", key)
                    If list Is Nothing Then list = New List(Of String)
                    list.Add(orgCharCode)
                Next key
            End If
            ' Clears the message shown at the start under the same condition.
            If viewLoading = True And LoadingHelper.bFirstShow = True Then
                LoadingHelper.LoadingMessage("", "")
            End If

        Catch tae As ThreadAbortException
            '스레드가 종료됨
        Catch tie As ThreadInterruptedException
            '스레드가 종료됨
        Catch exp As Exception
            ' Other exceptions go back to the caller. Thread aborts and interrupts end the method
            ' quietly, keeping whatever was already replaced.
            Throw exp
        End Try
    End Function

    ''' <summary>
    ''' Starts at the position set by MovePos(2) and runs updateParaHistoryTag on each paragraph up
    ''' to the last one counted at the start. With setColor, every paragraph after the first whose
    ''' style reads "10" also gets two spaces inserted at its beginning.
    ''' </summary>
    Public Sub correctRevisionHistoryTags(ByRef bodyHwpCtrl As LEHwpEdit, Optional ByVal setColor As Boolean = False, Optional ByVal OutDocumentType As OutDocumentType = FrameWork.Com.OutDocumentType.g2)
        Dim beforePos As Integer = -1

        Try
            bodyHwpCtrl.UtilHwp.MovePos(2)
            Dim paraText As String = ""
            ' Captured once before the loop, so it fixes where the walk stops.
            Dim lastPara As Integer = bodyHwpCtrl.UtilHwp.getLastPara

            Dim orgid As Integer, orgPara As Integer, orgPos As Integer
            While True
                bodyHwpCtrl.UtilHwp.GetPos(orgid, orgPara, orgPos)
                ' If MoveNextPara could not advance, GetPos reports the same paragraph as the last
                ' pass, and this exit stops the loop from repeating it.
                If beforePos = orgPara Then Exit While
                bodyHwpCtrl.UtilHwp.MoveParaBegin()
                bodyHwpCtrl.UtilHwp.GetTextPara(paraText)
                ' On success updateParaHistoryTag puts the caret back where it found it, so the
                ' style check and MoveNextPara below still apply to this paragraph.
                updateParaHistoryTag(bodyHwpCtrl, setColor, OutDocumentType)
                ' beforePos > -1 excludes the first paragraph visited.
                If setColor And beforePos > -1 And bodyHwpCtrl.UtilHwp.GetStyleHwpCtrl = "10" Then
                    bodyHwpCtrl.UtilHwp.MoveParaBegin()
                    bodyHwpCtrl.UtilHwp.InsertText("  ")
                End If
                If orgPara >= lastPara Then Exit While
                beforePos = orgPara
                bodyHwpCtrl.UtilHwp.MoveNextPara()
            End While
        Catch tae As ThreadAbortException
            '스레드가 종료됨
        Catch tie As ThreadInterruptedException
            '스레드가 종료됨
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the caret paragraph's revision notes into one bracket form and adds missing dots to
    ''' unspaced dates; with setColor it also colours trailing notes red. The caret is saved at
    ''' entry and restored at the end. Thread exceptions are rethrown; any other exception is logged
    ''' and leaves the caret wherever the failure happened.
    ''' </summary>
    Public Sub updateParaHistoryTag(ByRef bodyHwpCtrl As LEHwpEdit, Optional ByVal setColor As Boolean = False, Optional ByVal OutDocumentType As OutDocumentType = FrameWork.Com.OutDocumentType.g2)
        Dim paraText As String = bodyHwpCtrl.UtilHwp.GetParaText(-1)

        Dim orgid As Integer, orgPara As Integer, orgPos As Integer
        bodyHwpCtrl.UtilHwp.GetPos(orgid, orgPara, orgPos)

        Try
            '개정이력문자열을 모두 찾는다.
            Dim patt As Regex = New Regex(PatternDefined.REVISION_HISTORY_FULL_PATTERN)

            Dim nHierarchy As Integer
            Dim nPartType As LawPartType, nIndexValue As Integer

            ' Classifies the paragraph; of its outputs only nPartType is read below.
            IndexParser.getIndexInfo(paraText, nPartType, nHierarchy, nIndexValue)
            Dim mc As MatchCollection
            mc = patt.Matches(paraText)
            ' In each match, group 0 is the whole note and group 1 is the revision type.
            If mc IsNot Nothing AndAlso mc.Count > 0 Then '개정이력서체문자열이 존재하면

                For Each m As Match In mc
                    If m.Success AndAlso m.Groups.Count >= 2 Then
                        Dim orgPatternValue As String = m.Groups(0).Value
                        Dim revisionType As String = m.Groups(1).Value
                        Dim pattHisDate As Regex = New Regex(PatternDefined.REVISION_HISTORY_DATE_PATTERN)
                        Dim matchesHisDate As MatchCollection
                        matchesHisDate = pattHisDate.Matches(orgPatternValue)
                        Dim strDate As String = ""
                        If matchesHisDate IsNot Nothing AndAlso matchesHisDate.Count > 0 Then '2020. 1. 17.
                            Dim year As String, month As Integer, day As Integer
                            For Each mHisDate As Match In matchesHisDate
                                If mHisDate.Success AndAlso mHisDate.Groups.Count >= 4 Then
                                    year = mHisDate.Groups(1).Value
                                    month = UtilString.toInt(mHisDate.Groups(2).Value)
                                    day = UtilString.toInt(mHisDate.Groups(3).Value)
                                    ' Short years are widened: "05" parses to 5 and becomes
                                    ' "2005", while "98" becomes "1998". Month and day pass
                                    ' through toInt, so "2020.01.07" is written "2020. 1. 7.".
                                    If UtilString.toInt(year) < 10 Then
                                        year = "20" & year
                                    ElseIf UtilString.toInt(year) < 100 Then
                                        year = "19" & year
                                    End If
                                    ' Several dates in one note are joined with ", ".
                                    If strDate.Length > 0 Then strDate = strDate + ", "
                                    strDate = strDate + String.Format("{0}. {1}. {2}.", year, month, day)
                                End If
                            Next
                        End If
                        Dim commentStart As String = ""
                        Dim bDiagonal As Boolean = False

                        If nPartType = LawPartType.HOBEE Then
                            Dim smallTarget As String = "", foundIdx As Integer
                            smallTarget = UtilString.NTrim(paraText, True)
                            If smallTarget.IndexOf("(") >= 0 Then
                                foundIdx = UtilString.indexOf(smallTarget, ")", "(")
                                If foundIdx >= 0 Then
                                    smallTarget = smallTarget.Substring(0, foundIdx)
                                End If
                            End If
                        End If


                        Dim newRevisionHistory As String = ""
                        revisionType = revisionType.Trim
                        ' A paragraph that is nothing but the note gets square brackets, and "신설"
                        ' becomes "본조신설"; type "개정" with date "2020. 1. 17." yields "[개정 2020. 1.
                        ' 17.]".
                        If bDiagonal Or paraText.Trim.Length = orgPatternValue.Trim.Length Then
                            If revisionType = "신설" Then revisionType = "본조신설"
                            newRevisionHistory = commentStart + String.Format("[{0}]", ((revisionType & " " & strDate).Trim())).Trim()
                        ElseIf revisionType = "본조신설" Or revisionType = "제목변경" Or paraText.Trim.StartsWith("[") Then
                            If paraText.IndexOf(orgPatternValue) >= 0 AndAlso _
                               paraText.Substring(0, paraText.IndexOf(orgPatternValue)).Trim.Length > 0 Then
                                newRevisionHistory += " "
                            Else
                                newRevisionHistory += "  "
                            End If
                            newRevisionHistory += String.Format("[{0}]", ((revisionType & " " & strDate).Trim()))
                        Else
                            ' Every other note takes angle brackets, for example "<개정 2020. 1.
                            ' 17.>".
                            newRevisionHistory = commentStart + String.Format("<{0}>", ((revisionType & " " & strDate).Trim()))
                        End If
                        If (bDiagonal) Then
                            If bodyHwpCtrl.UtilHwp.findText(orgPatternValue) Then
                                bodyHwpCtrl.UtilHwp.Delete()
                                Call HwpPositionController.moveLastContents(bodyHwpCtrl)
                                If bodyHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                    bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                End If
                                bodyHwpCtrl.UtilHwp.InsertText(newRevisionHistory)
                            End If
                        ElseIf orgPatternValue.Trim <> newRevisionHistory.Trim Then
                            If bodyHwpCtrl.UtilHwp.findText(orgPatternValue) Then
                                bodyHwpCtrl.UtilHwp.Delete()
                                Dim curLine As String = UtilString.NTrim(bodyHwpCtrl.UtilHwp.GetParaText(-1), False)
                                If curLine.EndsWith(" ") = False Then bodyHwpCtrl.UtilHwp.InsertText(" ")
                                bodyHwpCtrl.UtilHwp.InsertText(newRevisionHistory)
                                paraText = paraText.Replace(orgPatternValue, newRevisionHistory)
                            End If

                        ElseIf UtilString.removeBlank(paraText).IndexOf("삭제<") >= 0 And paraText.IndexOf("제<") > 0 Then
                            If bodyHwpCtrl.UtilHwp.findText("제<") Then
                                bodyHwpCtrl.UtilHwp.InsertText("제 <")
                            End If
                        End If


                    End If
                Next
            End If
            ' The second pass runs when the paragraph has a "<" followed later by ">", or begins
            ' with "[" and has a later "]"; And binds tighter than Or here.
            If paraText.IndexOf("<") >= 0 And paraText.LastIndexOf(">") > paraText.IndexOf("<") _
                Or (paraText.Trim.IndexOf("[") = 0 And paraText.Trim.LastIndexOf("]") > paraText.IndexOf("[")) Then
                Dim orgStr As String = paraText
                Dim revisionText As String = IndexStyleUtil.findRevisionHistory(orgStr)
                ' The note must appear verbatim in the paragraph, because findText has to locate
                ' it.
                If revisionText IsNot Nothing AndAlso revisionText.Trim.Length > 0 AndAlso paraText.Contains(revisionText) Then

                    bodyHwpCtrl.UtilHwp.MoveParaBegin()
                    If bodyHwpCtrl.UtilHwp.findText(revisionText) Then
                        ' Matches only dates written without spaces, such as "2020.1.17"; "2020.
                        ' 1. 17." is not touched.
                        Dim pattDate As Regex = New Regex("[0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}")
                        Dim bUpdated As Boolean = False
                        Dim offsetAdd As Integer = 0
                        Dim bOrginAllToHistory As Boolean = False
                        If paraText.Trim = revisionText.Trim Then
                            bOrginAllToHistory = True
                        End If

                        Dim m As MatchCollection = pattDate.Matches(revisionText)
                        For Each mstr As Match In m
                            Dim value As String = mstr.Value
                            ' Reads the character right after each date. Match indexes come from
                            ' the text before any dots were added, so offsetAdd shifts by one per
                            ' dot already added. "<개정 2020.1.17>" has ">" there and becomes "<개정
                            ' 2020.1.17.>".
                            Dim chkStr As String = revisionText.Substring(mstr.Index + mstr.Length + offsetAdd, 1)
                            If chkStr <> "." Then
                                revisionText = revisionText.Replace(value, value & ".")
                                bUpdated = True
                                offsetAdd += 1
                            End If
                        Next
                        ' For paragraphs starting with "부칙" or "附則" that list "호," or "號,", a
                        ' space is added after each such comma, unless the spaced form already
                        ' appears somewhere in the note.
                        If (UtilString.removeBlank(paraText).StartsWith("부칙") Or UtilString.removeBlank(paraText).StartsWith("附則")) And (paraText.Contains("호,") Or paraText.Contains("號,")) Then
                            If revisionText.Contains("호,") And revisionText.Contains("호, ") = False Then
                                revisionText = revisionText.Replace("호,", "호, ")
                                bUpdated = True
                            End If
                            If revisionText.Contains("號,") And revisionText.Contains("號, ") = False Then
                                revisionText = revisionText.Replace("號,", "號, ")
                                bUpdated = True
                            End If
                        End If
                        ' The corrected note is inserted at the found position, then searched for
                        ' again so the new text is found before the style is applied. When nothing
                        ' changed, the earlier find still stands.
                        If bUpdated Then
                            bodyHwpCtrl.UtilHwp.InsertText(revisionText.Trim)
                            bodyHwpCtrl.UtilHwp.MoveParaBegin()
                            bUpdated = bodyHwpCtrl.UtilHwp.findText(revisionText)
                        Else
                            bUpdated = True
                        End If

                        If bUpdated Then
                            ' Style 1 is applied only when the paragraph consisted solely of the
                            ' note.
                            If bOrginAllToHistory Then
                                bodyHwpCtrl.UtilHwp.ApplyStyle(1, False)
                            End If
                        End If
                    End If
                End If
                If setColor Then
                    bodyHwpCtrl.UtilHwp.MoveParaBegin()
                    Dim lastFoundText As String = ""
                    Dim startPos As Integer = 0
                    Dim arrText As New List(Of String)
                    Dim loopText As String = paraText
                    Dim loopCnt As Integer = 0
                    ' Collects trailing "<...>" notes from the end backwards, each taken from the
                    ' last "<" to the current end. loopCnt stops it after four, and duplicates are
                    ' skipped.
                    While loopText.Trim.EndsWith(">") And (loopText.LastIndexOf("<") >= 0 And loopText.LastIndexOf(">") > loopText.LastIndexOf("<"))
                        startPos = loopText.LastIndexOf("<")
                        If arrText.Contains(loopText.Substring(startPos)) = False Then
                            arrText.Add(loopText.Substring(startPos))
                        End If

                        loopText = loopText.Substring(0, startPos)
                        If loopCnt > 2 Then
                            Exit While
                        End If
                        loopCnt += 1
                    End While
                    loopText = paraText
                    loopCnt = 0
                    While loopText.Trim.EndsWith("]") And (loopText.LastIndexOf("[") >= 0 And loopText.LastIndexOf("]") > loopText.LastIndexOf("["))
                        startPos = loopText.LastIndexOf("[")
                        lastFoundText = loopText.Substring(startPos)
                        ' Square-bracket notes containing "별표" or "별지" are never coloured.
                        If lastFoundText.IndexOf("별표") < 0 And lastFoundText.IndexOf("별지") < 0 Then
                            If arrText.Contains(lastFoundText) = False Then
                                arrText.Add(lastFoundText)
                            End If
                        End If

                        loopText = loopText.Substring(0, startPos)
                        If loopCnt > 2 Then
                            Exit While
                        End If
                        loopCnt += 1
                    End While

                    If arrText.Count > 0 Then
                        Dim sid As Integer, sPara As Integer
                        ' Records the list and paragraph of the starting point, against which each
                        ' hit below is checked.
                        bodyHwpCtrl.UtilHwp.GetPos(sid, sPara, 0)
                        For Each findStr As String In arrText
                            Dim fid As Integer, fPara As Integer
                            bodyHwpCtrl.UtilHwp.MoveParaBegin()
                            bodyHwpCtrl.UtilHwp.findText(findStr)
                            bodyHwpCtrl.UtilHwp.GetPos(fid, fPara, 0)
                            ' Formats only a non-empty hit in the same list at or after the
                            ' starting paragraph. The findText result itself is not checked, so a
                            ' hit outside that range is left unformatted.
                            If fid = sid And sPara <= fPara And bodyHwpCtrl.UtilHwp.GetText(True).Trim.Length > 0 Then
                                ' Type g1 gets 9-point text and every other type gets 12-point;
                                ' both are red.
                                If OutDocumentType = FrameWork.Com.OutDocumentType.g1 Then
                                    bodyHwpCtrl.UtilHwp.hwpCtrlSetFont(9, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")
                                    bodyHwpCtrl.UtilHwp.setFontSize(9, "")
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                                Else
                                    bodyHwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")
                                    bodyHwpCtrl.UtilHwp.setFontSize(12, "")
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                                End If
                            End If
                        Next
                    End If

                End If
            End If

            ' Restores the caret saved at entry, which correctRevisionHistoryTags relies on.
            bodyHwpCtrl.UtilHwp.SetPos(orgid, orgPara, orgPos)
        Catch tae As ThreadAbortException
            '스레드가 종료됨
            Throw tae
        Catch tie As ThreadInterruptedException
            '스레드가 종료됨
            Throw tie
        Catch exp As Exception
            UtilLog.DateLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the hex string through "&amp;H", so "41" becomes 65. With chk, the bytes of 65 from
    ''' BitConverter are read as UTF-32, giving "A"; without chk, the result is "&amp;#65;". Nothing
    ''' or blank input returns an empty string.
    ''' </summary>
    Public Function getUnicodeByHexChar(hex_str As String, Optional chk As Boolean = True) As String
        If hex_str Is Nothing OrElse hex_str.Trim.Length = 0 Then Return ""
        Dim codePoint As Integer = CInt(String.Format("&H{0}", hex_str))
        Dim str As String = ""
        If chk Then
            Dim org_encoding() As Byte = System.BitConverter.GetBytes(codePoint)
            str = System.Text.Encoding.UTF32.GetString(org_encoding)

        Else
            str = String.Format("&#{0};", codePoint)
        End If
        Return str
    End Function

    ''' <summary>
    ''' Text-only version of the list correction plus entity decoding. List variants become their
    ''' group's entry 0, a few named entities become characters, and decimal references become
    ''' characters. On any exception the input is logged and the text converted so far is returned.
    ''' </summary>
    Public Shared Function updateSpecChars(ByVal inText As String) As String
        Dim outText As String = inText
        Try
            Dim spc_code As String

            Dim i As Integer, j As Integer
            Dim re_code As Integer


            Call UtilString.updateSpecCharsList()
            For i = 0 To UtilString.gv_specCharsList.Count - 1
                For j = 1 To UtilString.gv_specCharsList(i).Count - 1
                    spc_code = UtilString.getSpecCodeValue(i, j)                                    'specialCharacter값
                    ' Variants with an empty code are skipped entirely, even when the literal
                    ' variant occurs in the text.
                    If spc_code.Length > 0 Then
                        re_code = CInt("&H" & spc_code)
                        ' The literal variant wins; the decimal reference for that code is
                        ' replaced only when the literal is absent.
                        If outText.Contains(UtilString.getSpecCharsValue(i, j)) Then
                            outText = UtilString.replaceAllSpecs(outText, UtilString.getSpecCharsValue(i, j), UtilString.getSpecCharsValue(i, 0))
                        ElseIf outText.Contains("&#" & re_code & ";") Then
                            outText = outText.Replace("&#" & re_code & ";", UtilString.getSpecCharsValue(i, 0))
                        End If
                    End If
                Next
            Next

            Dim arrOrgChars(,) As String
            ' VB bounds are inclusive, so this gives six rows of two columns: column 0 holds the
            ' entity and column 1 its character.
            ReDim arrOrgChars(5, 1)

            arrOrgChars(0, 0) = "&lt;"
            arrOrgChars(0, 1) = "<"

            arrOrgChars(1, 0) = "&gt;"
            arrOrgChars(1, 1) = ">"

            arrOrgChars(2, 0) = "&quot;"
            arrOrgChars(2, 1) = """"

            ' Both upper-case and lower-case forms of the ampersand entity map to "&".
            arrOrgChars(3, 0) = "&AMP;"
            arrOrgChars(3, 1) = "&"
            arrOrgChars(4, 0) = "&amp;"
            arrOrgChars(4, 1) = "&"
            ' A non-breaking-space entity becomes an ordinary space.
            arrOrgChars(5, 0) = "&nbsp;"
            arrOrgChars(5, 1) = " "

            outText = UtilString.replaceAll(outText, arrOrgChars)

            ' Converts each decimal reference to hex and then to its character, so "&#65;" becomes
            ' "A". References in the "&#x..." form do not match the pattern.
            If outText.IndexOf("&#") >= 0 AndAlso outText.IndexOf(";") >= 0 Then
                ' Requires at least one digit between "&#" and ";".
                Dim patt As Regex = New Regex("&#\d{1,};")
                Dim mc As MatchCollection = patt.Matches(outText)

                If mc.Count > 0 Then
                    For Each m In mc
                        If m IsNot Nothing Then
                            If m.Value IsNot Nothing AndAlso m.Value.Trim.Length > 0 Then
                                Dim chk As String = ""
                                chk = m.Value.ToString.Replace("&#", "").Replace(";", "")
                                ' Guards parseInt against anything that is not a number.
                                If chk.Length > 0 AndAlso IsNumeric(chk) Then
                                    Dim hex_str As String = Hex(UtilString.parseInt(chk))
                                    ' replaceAll swaps every occurrence, so a reference repeated
                                    ' later in the match list finds nothing left to replace.
                                    outText = UtilString.replaceAll(outText, m.Value, UtilString.getUnicodeByHexChar(hex_str, True))
                                End If
                            End If
                        End If
                    Next

                End If
            End If
        Catch exp As Exception
            ' Leaves outText as converted up to the failure, and that partial result is returned
            ' below.
            UtilLog.DateLog("[ERRROR] to updateSpecChars :::" & inText)
        End Try


        Return outText

    End Function
    ''' <summary>
    ''' Performs only the decimal-reference step of updateSpecChars; list variants and named
    ''' entities are left alone. "&amp;#65;" becomes "A", while "&amp;#x41;" is kept as written.
    ''' </summary>
    Public Shared Function replaceSpecChars(ByVal inText As String) As String
        Dim outText As String = inText
        Try

            If outText.IndexOf("&#") >= 0 AndAlso outText.IndexOf(";") >= 0 Then
                Dim patt As Regex = New Regex("&#\d{1,};")
                Dim mc As MatchCollection = patt.Matches(outText)

                If mc.Count > 0 Then
                    For Each m In mc
                        If m IsNot Nothing Then
                            If m.Value IsNot Nothing AndAlso m.Value.Trim.Length > 0 Then
                                Dim chk As String = ""
                                chk = m.Value.ToString.Replace("&#", "").Replace(";", "")
                                If chk.Length > 0 AndAlso IsNumeric(chk) Then
                                    Dim hex_str As String = Hex(UtilString.parseInt(chk))
                                    outText = UtilString.replaceAll(outText, m.Value, UtilString.getUnicodeByHexChar(hex_str, True))
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch exp As Exception
            ' On failure the text converted so far is returned unchanged.
            UtilLog.DateLog("[ERRROR] to updateSpecChars :::" & inText)
        End Try
        Return outText
    End Function


End Class
