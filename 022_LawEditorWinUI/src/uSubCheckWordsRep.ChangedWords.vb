' Rewrites text for words chosen as replacements. Focusing a found word re-checks its chosen
' candidate and calls FindText. A ×-rule in a replacement pattern turns a number matched in the
' content into a formatted product. A particle after a word is changed to the form that suits the
' syllable before it. UserFunction and CheckAndReplacePostWord share no state and work only on
' their arguments.
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports System.Text.RegularExpressions
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json

Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " < 변수 선언 > "

#End Region

#Region " < 사용자 정의 함수 > "

    ''' <summary>
    ''' 선택된 단어의 변경 단어 체크 후 찾기.
    ''' </summary>
    Private Sub SelectChangeWords()

        Dim drRow As DataRow
        Dim intLoop As Integer

        ' The focused row's data-source index, not its visible index, selects the DataRow, so a
        ' sorted or filtered view still picks the right row from the DataSource of
        ' gc_findWordList.
        drRow = gc_findWordList.DataSource.Rows(gv_findWordList.GetFocusedDataSourceRowIndex())

        ' Only rows already in the 변경완료 state have their candidate re-checked: the
        ' gv_choiceWordList row whose col_sub_repWord equals the trimmed UserSelection is checked
        ' and all others are unchecked.
        If drRow("col_state") = "변경완료" Then
            For intLoop = 0 To gv_choiceWordList.RowCount - 1
                If gv_choiceWordList.GetRowCellValue(intLoop, "col_sub_repWord") = drRow("UserSelection").ToString().Trim() Then
                    gv_choiceWordList.SetRowCellValue(intLoop, "Checked", True)
                Else
                    gv_choiceWordList.SetRowCellValue(intLoop, "Checked", False)
                End If
            Next
        End If

        ' FindText runs for every focused row, whatever its state.
        FindText(True, drRow)

    End Sub

    ''' <summary>
    ''' 문자열 변경.
    ''' </summary>
    ''' <param name="strBefore">변경전 문자열(좌/우항).</param>
    ''' <param name="strAfter">변경후 문자열(좌/우항).</param>
    ''' <param name="strContents">변경될 내용.</param>
    ''' <returns>변경된 문자열.</returns>
    Private Function UserFunction(ByVal strBefore As String, ByVal strAfter As String, ByVal strContents As String) As String

        Dim strResult As String = ""

        Try
            '-------------------------------------------------------
            'If(a, b, c)
            '------------------------------------------------------- 

            If strBefore.IndexOf("if") > -1 Then
                If strBefore.IndexOf(" in ") = -1 Or strBefore.IndexOf(" in ") = -1 Then
                End If
            End If

            '-------------------------------------------------------
            'A × B = C. Return : C(@, -, ×)
            '------------------------------------------------------- 
            If strAfter.IndexOf("×") > -1 Then
                ' Without an "=" after the "×", leaving the Try returns the empty string.
                If strAfter.IndexOf("=") = -1 Or strAfter.IndexOf("=") < strAfter.IndexOf("×") Then
                    Exit Try
                End If

                ' Only the first match of the first pattern from ConvertRegex is used, and its
                ' group 1 must hold a number; a non-numeric value makes CDbl throw, and the Catch
                ' then yields the empty string.
                Dim matchList As MatchCollection = System.Text.RegularExpressions.Regex.Matches(strContents, ConvertRegex(strBefore, True)(0))
                If matchList.Count > 0 Then
                    Dim returnValue As String = ""
                    ' The factor is the text between the first character and the "×". For example,
                    ' strAfter "(2×$=#,##0)원" with group 1 "1500" gives 2 × 1500 = 3000.
                    Dim result As Double = CDbl(strAfter.Substring(1, strAfter.IndexOf("×") - 1)) * CDbl(matchList(0).Result("$1"))
                    ' The format is the text between "=" and the first closing bracket after it.
                    ' That bracket is ")" when strAfter opens with "(" and "]" otherwise, so the
                    ' example gives "#,##0".
                    Dim resultLen As String = strAfter.Substring(strAfter.IndexOf("=") + 1, strAfter.IndexOf(IIf(strAfter.Substring(0, 1) = "(", ")", "]"), strAfter.IndexOf("=")) - strAfter.IndexOf("=") - 1)

                    '소수점 이하 변환식 적용.
                    If resultLen.IndexOf(".") > -1 AndAlso resultLen.IndexOf("0", resultLen.IndexOf(".")) > -1 Then
                        ' The format is cut at the first 0 after the decimal point, and that tail
                        ' is appended to the output as literal text instead of being applied as
                        ' format.
                        returnValue = resultLen.Substring(resultLen.IndexOf("0", resultLen.IndexOf(".")))
                        resultLen = resultLen.Substring(0, resultLen.IndexOf("0", resultLen.IndexOf(".")))
                    End If

                    ' Below 10 there is nothing to group, so the separator pattern shrinks to a
                    ' single #.
                    If result < 10 Then
                        resultLen = resultLen.Replace("#,#", "#")
                    End If

                    ' Every "$" becomes "#", so the placeholders stay optional and the number
                    ' is not zero-padded; the third section ";;0" still shows a zero result as 0.
                    resultLen = resultLen.Replace("$", "#") & ";;0"

                    ' The example yields "3,000" plus the text after ")", giving "3,000원".
                    Return result.ToString(resultLen) _
                               + returnValue _
                               + strAfter.Substring(strAfter.IndexOf(IIf(strAfter.Substring(0, 1) = "(", ")", "]")) + 1)
                End If
            End If

        Catch ex As Exception

        End Try

        Return strResult

    End Function


#End Region

#Region " < 조사 치환. > "

    ''' <summary>
    ''' 조사 치환.
    ''' </summary>
    Private Function CheckAndReplacePostWord(ByVal strWord As String) As String

        If strWord = "" Then Return strWord

        Dim strReplaceChar() As String
        Dim strReplaceCharSaved As String

        ' Each pair holds the form used after a syllable with a final consonant on the left and
        ' the form used after a vowel on the right.
        Dim strReplacePostWord As String = "은/는,이/가,을/를,과/와,으로/로,으로서/로서,으로써/로써,으로부터/로부터," + _
                                           "이랑/랑,이나/나,이든지/든지,이던지/던지,이라도/라도,이나마/나마"
        strReplaceChar = strReplacePostWord.Split(",")

        ' Sorts the pairs by the length of their first form, longest first, so 으로부터 is tested
        ' before its tail 으로 and the longest matching ending wins.
        For LoopCount As Integer = LBound(strReplaceChar) To UBound(strReplaceChar)
            For LoopCount2 As Integer = LoopCount To UBound(strReplaceChar)
                If Len(strReplaceChar(LoopCount).Split("/")(0)) < Len(strReplaceChar(LoopCount2).Split("/")(0)) Then
                    strReplaceCharSaved = strReplaceChar(LoopCount)
                    strReplaceChar(LoopCount) = strReplaceChar(LoopCount2)
                    strReplaceChar(LoopCount2) = strReplaceCharSaved
                End If
            Next
        Next

        Dim intReplaceIndex As String
        For LoopCount As Integer = LBound(strReplaceChar) To UBound(strReplaceChar)

            ' When the word ends with both forms, as "집으로" ends with 으로 and 로, the longer form is
            ' the one replaced.
            If strWord.EndsWith(strReplaceChar(LoopCount).Split("/")(0)) And strWord.EndsWith(strReplaceChar(LoopCount).Split("/")(1)) Then
                intReplaceIndex = IIf(Len(strReplaceChar(LoopCount).Split("/")(0)) > Len(strReplaceChar(LoopCount).Split("/")(1)), 0, 1)
            ElseIf strWord.EndsWith(strReplaceChar(LoopCount).Split("/")(0)) Then
                intReplaceIndex = 0
            ElseIf strWord.EndsWith(strReplaceChar(LoopCount).Split("/")(1)) Then
                intReplaceIndex = 1
            Else
                Continue For
            End If

            ' A particle at index 0 has no syllable before it to judge, so the word is returned
            ' unchanged.
            If strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex))) < 1 Then Return strWord

            ' The preceding character must be a Hangul syllable from U+AC00 to U+D7A3 for the Mod
            ' 28 test to apply. The first pair that matches decides the result. For example, "집로"
            ' matches 으로/로 at index 1, and 집 has a final consonant, so it becomes "집으로".
            If AscW(strWord.Substring(strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex))) - 1, 1)) < &HAC00 _
                        Or AscW(strWord.Substring(strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex))) - 1, 1)) > &HD7A3 Then Return strWord

            ' A non-zero (code − &HAC00) Mod 28 means a final consonant, so the first form is
            ' used. For example, "사람는" becomes "사람은". A final ㄹ (Mod 28 = 8) takes 로, not 으로.
            Return strWord.Substring(0, strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex)))) _
                                         + IIf((AscW(strWord.Substring(strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex))) - &H1, &H1)) - &HAC00) Mod &H1C > 0 _
                                                AndAlso Not ((AscW(strWord.Substring(strWord.LastIndexOf(strReplaceChar(LoopCount).Split("/")(CInt(intReplaceIndex))) - &H1, &H1)) - &HAC00) Mod &H1C = 8 AndAlso strReplaceChar(LoopCount).StartsWith("으로")),
                                                strReplaceChar(LoopCount).Split("/")(0),
                                                strReplaceChar(LoopCount).Split("/")(1))
        Next

        ' Reached only when no pair matches the word's ending.
        Return strWord

    End Function

#End Region

End Class
