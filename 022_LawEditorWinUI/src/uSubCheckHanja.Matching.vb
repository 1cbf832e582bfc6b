' Rewrites a replacement pattern so that it fits a given text, and keeps the replacement grid in
' step with the focused result row. FindMatch splits BeforeWord, a regex-like pattern, into
' literal runs and top-level parenthesised groups, and maps each piece to a span of every
' "/"-separated replacement. CheckReplacePosition then finds the alternative of each group that
' matches Content and takes the replacement alternative at the same index. FindMatch joins the
' results with " / ". CheckPostWords separately reduces a word to one alternative of its first
' group, and SelectChangeWords ticks grid rows and then calls FindText.
#Region " 1. Imports "

#End Region

Imports System.Text.RegularExpressions
Imports LawEditor.BizStructure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl


Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " 4. 사용자 정의 함수 "

#Region " 1. Find Match "

	''' <summary>
	''' Example: BeforeWord "법(은|는)", ReplaceWord "法(은|는)" and Content holding "법은" give the
	''' segments "법" at span (0,1) and "(은|는)" at span (1,5). The group is matched by alternative 0,
	''' which picks "(은" from the span and then loses its "(". The result is "法은", assuming the
	''' group is not the ChkAbbreviation value.
	''' </summary>
	Private Function FindMatch(ByVal Content As String, ByVal BeforeWord As String, ByVal ReplaceWordArray As String) As String
		' With no "|" alternatives and no ")" there is no group to resolve, so the whole list is
		' returned unchanged, including any "/" parts.
		If ReplaceWordArray.IndexOf("|") = -1 And ReplaceWordArray.IndexOf(")") = -1 Then Return ReplaceWordArray

		Dim strReturn As String = ""
		Try
			For Each ReplaceWord As String In ReplaceWordArray.Split("/"c)
				Dim i As Integer = 0
				Dim i2 As Integer = 0
				' Despite its label, this is used as the parenthesis nesting depth while scanning
				' BeforeWord.
				Dim StartPosition As Integer = 0           '찾을 단어 시작 (
				Dim StartSearch As Integer = 0             '찾기 시작 위치
				Dim groupSearchStart As Integer = 0
				Dim Keyidx As Integer = 0                  '조사1 또는 조사2 시작 위치(StartPosition보다 같거나 크다.
				Dim MarkCount As Integer = 0
				Dim chkIndex As Integer = 0
				Dim ichkidx As Integer = 0
				' Each entry holds {segment text, start in BeforeWord, end or length, chosen text,
				' start in ReplaceWord, length in ReplaceWord}, all stored as strings.
				Dim MatchWordBW(-1)() As String
				'조사1 찾기
				For i = 0 To BeforeWord.Length - 1
					' Escaped "\(" and "\)" are treated as literal characters and do not change
					' the depth.
					If BeforeWord(i) = "(" Then
						If i > 0 AndAlso BeforeWord(i - 1) = "\" Then Continue For
						If StartPosition = 0 Then Keyidx = i
						StartPosition += 1
					ElseIf BeforeWord(i) = ")" Then
						If i > 0 AndAlso BeforeWord(i - 1) = "\" Then Continue For
						StartPosition -= 1
					Else
						' Keyidx starts at 0, so this branch records the literal prefix before the
						' first "(" when BeforeWord does not begin with a group.
						If i = Keyidx Then
							ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
							MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, BeforeWord.IndexOf("(")), Keyidx, BeforeWord.IndexOf("(", Keyidx), "", 0, 0}  '조사1
						ElseIf i = chkIndex Then
							ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
							If BeforeWord.IndexOf("(", chkIndex) = -1 Then
								MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(chkIndex), chkIndex, BeforeWord.Length, "", 0, 0}
							Else
								MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(chkIndex, BeforeWord.IndexOf("(", chkIndex) - chkIndex), chkIndex, BeforeWord.IndexOf("(", chkIndex), "", 0, 0}
							End If
							If MatchWordBW.Length > 1 Then
								' A zero length on the previous span becomes the gap to this
								' start, and a zero start here becomes the previous start plus its
								' length, so the spans tile ReplaceWord in order.
								If MatchWordBW(UBound(MatchWordBW) - 1)(5) = 0 Then MatchWordBW(UBound(MatchWordBW) - 1)(5) = MatchWordBW(UBound(MatchWordBW))(4) - MatchWordBW(UBound(MatchWordBW) - 1)(4)
								If MatchWordBW(UBound(MatchWordBW))(4) = 0 Then MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
							End If
						End If
						Continue For
					End If

					' This is reached only on a parenthesis, so a depth of zero means an outermost
					' group has just closed at i.
					If StartPosition = 0 Then
						ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
						' The group text does not occur literally, so the next balanced group in
						' ReplaceWord is scanned for, starting after the previous span.
						If ReplaceWord.IndexOf(BeforeWord.Substring(Keyidx, i + 1 - Keyidx), groupSearchStart) = -1 Then

							If MatchWordBW.Length = 1 Then
								StartSearch = 0
							Else
								StartSearch = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
							End If
							For i2 = StartSearch To ReplaceWord.Length - 1
								If ReplaceWord(i2) = "(" Then
									If i2 > 0 AndAlso ReplaceWord(i2 - 1) = "\" Then Continue For
									If MarkCount = 0 Then StartSearch = i2
									MarkCount += 1
								ElseIf ReplaceWord(i2) = ")" Then
									If i2 > 0 AndAlso ReplaceWord(i2 - 1) = "\" Then Continue For
									MarkCount -= 1
								Else
									Continue For
								End If
								If MarkCount = 0 Then
									' The replacement group is taken only if it has the same
									' number of "|" alternatives as the BeforeWord group.
									If BeforeWord.Substring(Keyidx, i + 1 - Keyidx).Split("|"c).Length = ReplaceWord.Substring(StartSearch, i2 + 1 - StartSearch).Split("|"c).Length Then
										MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, i + 1 - Keyidx), Keyidx, i + 1 - Keyidx, "", StartSearch, (ReplaceWord.Substring(StartSearch, i2 + 1 - StartSearch).Length)} '조사1
										'조사1 찾기
									End If

									groupSearchStart = i2
									Exit For
								End If
							Next
							' No group with a matching count was found, so the span falls back to
							' the rest of ReplaceWord, or to the gap up to the found "(".
							If MatchWordBW(UBound(MatchWordBW)) Is Nothing Then
								If ReplaceWord.Substring(StartSearch + ichkidx).IndexOf("(") = -1 Then
									MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, i + 1 - Keyidx), Keyidx, i + 1 - Keyidx, "", StartSearch + ichkidx, (ReplaceWord.Substring(StartSearch + ichkidx).Length)} '조사1
								Else
									If MatchWordBW.Length = 1 Then
										MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, i + 1 - Keyidx), Keyidx, i + 1 - Keyidx, "", 0, StartSearch} '조사1
									Else

										MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, i + 1 - Keyidx), Keyidx, i + 1 - Keyidx, "", IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)), StartSearch - IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5))}  '조사1
									End If
								End If
							End If
						Else
							' The group appears verbatim in ReplaceWord, so its span is the found
							' index plus the group length.
							ichkidx = i + 1 - Keyidx
							StartSearch = ReplaceWord.IndexOf(BeforeWord.Substring(Keyidx, i + 1 - Keyidx), groupSearchStart)
							MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(Keyidx, i + 1 - Keyidx), Keyidx, ichkidx, "", StartSearch, ichkidx} '조사1
						End If
						If MatchWordBW.Length > 1 Then
							If MatchWordBW(UBound(MatchWordBW) - 1)(5) = 0 Then MatchWordBW(UBound(MatchWordBW) - 1)(5) = MatchWordBW(UBound(MatchWordBW))(4) - MatchWordBW(UBound(MatchWordBW) - 1)(4)
							If MatchWordBW(UBound(MatchWordBW))(4) = 0 Then MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
						End If
						chkIndex = i + 1
					End If
				Next
				CheckReplacePosition(Content, MatchWordBW, ReplaceWord)

				'MatchWordBW에 필요문자열 조합.
				Dim strPart As String = ""
				For i = 0 To UBound(MatchWordBW)
					strPart += LTrim(MatchWordBW(i)(3))
				Next

				' A trailing character that is neither a letter such as Hangul or Hanja nor ")" is
				' dropped.
				If (Char.GetUnicodeCategory(strPart(strPart.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Or strPart(strPart.Length - 1) = ")") Then
				Else
					strPart = strPart.Substring(0, strPart.Length - 1)
				End If

				strReturn += RTrim(strPart) + " / "

			Next
			' This removes the final " / " separator.
			Return strReturn.Substring(0, strReturn.Length - 3)

		Catch ex As Exception
			' Any exception, for example from a BeforeWord without "(" or from an empty result,
			' returns the input unchanged.
			Return ReplaceWordArray
		End Try
	End Function

	Private Sub CheckReplacePosition(ByVal Content As String, ByRef MatchWordBW()() As String, ByVal ReplaceWord As String)
		For I = 0 To UBound(MatchWordBW)
			' This strips the segment's outer characters, assumed to be parentheses, and splits it
			' into its alternatives.
			If MatchWordBW(I)(0).IndexOf("|") > -1 Then
				Dim tmp() As String = MatchWordBW(I)(0).Substring(1, Len(MatchWordBW(I)(0)) - 2).Split("|"c)
				Dim tmpPosition As Integer = -1
				Dim tmpLen As Integer = 0
				Dim MatchBeforeWord As String = ""
				Dim MatchAfterWord As String = ""
				' The texts of the neighbouring segments are joined as a regex prefix and suffix,
				' so each alternative is tested in its full context.
				For k = 0 To I - 1
					MatchBeforeWord += MatchWordBW(k)(0)
				Next
				For k = I + 1 To UBound(MatchWordBW)
					MatchAfterWord += MatchWordBW(k)(0)
				Next
				For j = LBound(tmp) To UBound(tmp)
					' The first alternative whose pattern matches Content is chosen; because
					' tmpLen starts at 0, an empty alternative is never chosen.
					If ((Regex.Matches(Content, MatchBeforeWord + tmp(j) + MatchAfterWord)).Count > 0) And (tmp(j).Length > tmpLen) Then
						tmpPosition = j
						tmpLen = tmp(j).Length
						Exit For
					End If
				Next

				' When no alternative matches, the chosen text stays "".
				If tmpPosition = -1 Then
				Else
					' The replacement alternative with the same index as the matched one is used.
					If (tmpPosition >= 0 And ReplaceWord.Substring(MatchWordBW(I)(4), MatchWordBW(I)(5)).Split("|"c).Length > 1) Then
						MatchWordBW(I)(3) = ReplaceWord.Substring(MatchWordBW(I)(4), MatchWordBW(I)(5)).Split("|"c)(tmpPosition)
						If MatchWordBW(I)(0) = ChkAbbreviation("[*조사1*]") Then
							MatchWordBW(I)(3) = MatchWordBW(I)(3).Trim
							' The chosen text is passed through CheckAndReplacePostWord together
							' with the previous segment's text, and that prefix is then removed
							' again.
							If I > 0 Then MatchWordBW(I)(3) = CheckAndReplacePostWord(MatchWordBW(I - 1)(3) + MatchWordBW(I)(3)).Replace(MatchWordBW(I - 1)(3), "")
						End If
					Else
						MatchWordBW(I)(3) = ReplaceWord.Substring(MatchWordBW(I)(4), MatchWordBW(I)(5))
					End If
					' One unescaped outer parenthesis is removed from each end of the chosen text.
					If MatchWordBW(I)(3).StartsWith("(") Then If Not MatchWordBW(I)(3).Substring(1, 1) = "\" Then MatchWordBW(I)(3) = MatchWordBW(I)(3).Substring(1)
					If MatchWordBW(I)(3).EndsWith(")") Then If Not MatchWordBW(I)(3).EndsWith("\)") Then MatchWordBW(I)(3) = MatchWordBW(I)(3).Substring(0, MatchWordBW(I)(3).Length - 1)
				End If
			Else
				' A segment without alternatives takes its span of ReplaceWord verbatim.
				MatchWordBW(I)(3) = ReplaceWord.Substring(MatchWordBW(I)(4), MatchWordBW(I)(5))
			End If
		Next
	End Sub

	''' <summary>
	''' For example, "법(은|는)" becomes "법는" when getLastThirdHangul returns "" for "법", and "법은"
	''' otherwise.
	''' </summary>
	Private Function CheckPostWords(ByVal strWord As String, ByVal strPattern As String) As String
		If strWord = "" Then Return strWord
		' Only patterns containing "<" are processed.
		If strPattern.IndexOf("<") = -1 Then Return strWord
		Dim beforeWord As String = strWord.Substring(0, strWord.IndexOf("("))
		Dim lastWord As String = UtilString.getLastThirdHangul(beforeWord)

		Dim tmp As String = strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Replace("(", "").Replace(")", "")
		Dim Words() As String = tmp.Split("|"c)

		If Words.Length = 1 Then
			' Replace swaps every occurrence of the first group's text, not only the first one.
			strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim, Words(0).Trim)
		Else
			If lastWord = "" Then
				strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim, Words(1).Trim)
			Else
				strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim, Words(0).Trim)
			End If
		End If
		Return strWord
		'Text에 세번째 문자가 문자(*조사2*)에 경우에 |에서 맨뒤에 문자를 취한다.
	End Function

#End Region

#End Region

	Private Sub SelectChangeWords()
		' The row is read from the data source through the focused row's data-source index, so it
		' matches even when GridView3 is sorted or filtered.
		Dim row As DataRow = GridControl3.DataSource.Rows(GridView3.GetFocusedDataSourceRowIndex)
		If row("state") = "변경완료" Then
			For i As Integer = 0 To GridView4.RowCount - 1
				' For finished rows, exactly those replacement rows whose text equals the trimmed
				' user selection are ticked.
				If GridView4.GetRowCellValue(i, "ReplaceWord") = row("UserSelection").ToString.Trim Then
					GridView4.SetRowCellValue(i, "Checked", True)
				Else
					GridView4.SetRowCellValue(i, "Checked", False)
				End If
			Next
		End If
		' FindText runs for every state, not only for finished rows.
		FindText(True, row)

	End Sub
End Class
