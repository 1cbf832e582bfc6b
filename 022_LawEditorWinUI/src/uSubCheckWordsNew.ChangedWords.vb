Imports LawEditor
Imports LawEditor.Util.Analyzer
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.HwpControl.Net4

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl


#Region "예외어 선택시 소스"
    Private Sub SelectChangeWords()
        '변경 완료가 되었을 때 변경완료된 단어와 같은 단어를 찾아서 체크해준다.
        Dim drResultData As DataRow = Me.GridControl3.DataSource.Rows(Me.GridView3.GetFocusedDataSourceRowIndex)
        Dim i As Integer
        ' Ticks only change for rows marked 변경완료, but FindText runs every time.
        If drResultData.Item("state") = "변경완료" Then
            For i = 0 To Me.GridView4.RowCount - 1
                If Me.GridView4.GetRowCellValue(i, "ReplaceWord") = drResultData("UserSelection").ToString.Trim Then
                    Me.GridView4.SetRowCellValue(i, "Checked", True)
                Else
                    Me.GridView4.SetRowCellValue(i, "Checked", False)
                End If
            Next
        End If
        FindText(True, drResultData)
    End Sub
#End Region

#Region "단어 , 단어 먼저 찾아서 체크해주는 소스"
    Private Function CheckAndReplacePostWord(ByVal strWord As String) As String
        ' An empty word is returned as it is, so it is never indexed.
        If strWord = "" Then Return strWord
        Dim strPostWordList As String = "은/는,이/가,을/를,과/와,으로/로,으로서/로서,으로써/로써,으로부터/로부터,이랑/랑,이나/나,이든지/든지,이던지/던지,이라도/라도,이나마/나마"
        Dim strPostWord() As String = strPostWordList.Split(",")
        ' This sorts the pairs by first-form length, longest first, so 으로부터 is tried before 으로.
        For i As Integer = LBound(strPostWord) To UBound(strPostWord)
            For j As Integer = i To UBound(strPostWord)
                If Len(strPostWord(i).Split("/")(0)) < Len(strPostWord(j).Split("/")(0)) Then
                    Dim strTemp As String = strPostWord(i)
                    strPostWord(i) = strPostWord(j)
                    strPostWord(j) = strTemp
                End If

            Next
        Next

        Dim index As String

        For i As Integer = LBound(strPostWord) To UBound(strPostWord)
            ' If the word ends with both forms, as with 으로 and 로, the longer match is replaced.
            If strWord.EndsWith(strPostWord(i).Split("/")(0)) And strWord.EndsWith(strPostWord(i).Split("/")(1)) Then
                index = IIf(Len(strPostWord(i).Split("/")(0)) > Len(strPostWord(i).Split("/")(1)), 0, 1)
            ElseIf strWord.EndsWith(strPostWord(i).Split("/")(0)) Then
                index = 0
            ElseIf strWord.EndsWith(strPostWord(i).Split("/")(1)) Then
                index = 1
            Else
                Continue For
            End If


            ' Only a preceding Hangul syllable (U+AC00 to U+D7A3) can pick a particle form, so the
            ' word is returned unchanged after a Latin letter, a digit or a bracket, or when the
            ' word is only the particle.
            If strWord.LastIndexOf(strPostWord(i).Split("/")(index)) < 1 Then Return strWord
            If _
                AscW(strWord.Substring(strWord.LastIndexOf(strPostWord(i).Split("/")(index)) - 1, 1)) < 44032 Or _
                AscW(strWord.Substring(strWord.LastIndexOf(strPostWord(i).Split("/")(index)) - 1, 1)) > 55203 Then _
                Return strWord

            ' A syllable code minus 44032, mod 28, is non-zero when the syllable has a final
            ' consonant, which takes the first form. For example, 법 is 48277, and 4245 mod 28 =
            ' 17, so 법 takes 은. A final ㄹ (Mod 28 = 8) takes 로, not 으로.
            Return strWord.Substring(0, strWord.LastIndexOf(strPostWord(i).Split("/")(index))) + _
                    IIf((AscW(strWord.Substring(strWord.LastIndexOf(strPostWord(i).Split("/")(index)) - 1, 1)) - 44032) Mod 28 > 0 AndAlso _
                        Not ((AscW(strWord.Substring(strWord.LastIndexOf(strPostWord(i).Split("/")(index)) - 1, 1)) - 44032) Mod 28 = 8 AndAlso strPostWord(i).StartsWith("으로")), _
                        strPostWord(i).Split("/")(0), strPostWord(i).Split("/")(1))

        Next
        Return strWord
    End Function

#End Region


    '사용자 정의 함수 - 급여
    Private Function UserFunction(ByVal strBefore As String, ByVal strAfter As String, ByVal strContents As String) As String
        '예) if 근속기간 in range(10, 11): 급여 = 근속기간 * 100
        '예) 급여 = 근속기간 * 100
        Dim result As String = ""
        ' Any parse failure falls through and returns an empty string.
        Try
            If strBefore.IndexOf("if") > -1 Then
                '반복문 처리
                If strBefore.IndexOf(" in ") = -1 Or strBefore.IndexOf(" in ") = -1 Then
                End If
            End If

            '년수에 *단위(원) 표시가 있는 경우 : 년수에서 정규식 {숫자}년에 숫자, 금액 표시튼 {숫자}원을 수식 {금액} = {숫자} * {단위의 숫자}와같은 변환하여 검색
            If strAfter.IndexOf("×") > -1 Then
                '=가 없거나, × 이전에 =가 있으면 한블럭으로 인식함
                If strAfter.IndexOf("=") = -1 Or strAfter.IndexOf("=") < strAfter.IndexOf("×") Then Exit Try

                Dim m As MatchCollection = Regex.Matches(strContents, ConvertRegex(strBefore, True)(0))

                If m.Count > 0 Then
                    Dim stradd As String = ""
                    ' The factor is the text between the opening bracket and ×. It is multiplied
                    ' by the first capture group of the first match.
                    Dim dbladd As Double = CDbl((strAfter.Substring(1, strAfter.IndexOf("×") - 1))) * CDbl(m.Item(0).Result("$1"))

                    '수식 변환
                    Dim strFormat As String = strAfter.Substring(strAfter.IndexOf("=") + 1, strAfter.IndexOf(IIf(strAfter.Substring(0, 1) = "(", ")", "]"), strAfter.IndexOf("=")) - strAfter.IndexOf("=") - 1)
                    '소숫점 표시가 있으면
                    If strFormat.IndexOf(".") > -1 AndAlso strFormat.IndexOf("0", strFormat.IndexOf(".")) > -1 Then
                        ' Decimal zeros are split off and appended as literal text, not formatted.
                        stradd = strFormat.Substring(strFormat.IndexOf("0", strFormat.IndexOf(".")))
                        strFormat = strFormat.Substring(0, strFormat.IndexOf("0", strFormat.IndexOf(".")))
                    End If

                    If dbladd < 10 Then strFormat = strFormat.Replace("#,#", "#") '소숫점 단위가 작으면 세자리 콤마 제거
                    ' $ becomes #, so the number is not zero-padded; the third section
                    ' ";;0" still shows a zero result as 0.
                    strFormat = strFormat.Replace("$", "#") & ";;0"

                    Return dbladd.ToString(strFormat) & stradd & _
                        strAfter.Substring(strAfter.IndexOf(IIf(strAfter.Substring(0, 1) = "(", ")", "]")) + 1)

                End If
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

End Class
