Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' 문자열 관련 기능.
''' </summary>
Public Class UtilString

    ''' <summary>
    ''' Base64 of the text's UTF-8 bytes: the form every value takes on the wire and in the user ini.
    ''' </summary>
    Public Shared Function encodeBase(ByVal str As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(str))
    End Function

    ''' <summary>
    ''' Reverses encodeBase.
    ''' </summary>
    Public Shared Function decodeBase(ByVal str As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(str))
    End Function

    ''' <summary>
    ''' Removes every white-space character, inner ones included.
    ''' </summary>
    Public Shared Function removeBlank(ByVal str As String) As String
        Return Regex.Replace(str, "\s", "")
    End Function

    ''' <summary>
    ''' Removes white space, line breaks and control characters (such as the null characters of
    ''' document text) from the end, and also from the start when trimFore is True; Nothing gives "", as VB's Trim does.
    ''' </summary>
    Public Shared Function NTrim(ByVal str As String, Optional ByVal trimFore As Boolean = True) As String
        Return Regex.Replace(If(str, ""), If(trimFore, "^[\s\p{Cc}]+|[\s\p{Cc}]+$", "[\s\p{Cc}]+$"), "")
    End Function

    ''' <summary>
    ''' Puts value in place of the "${}" slot of a template such as "각 ${} 외의 부분".
    ''' </summary>
    Public Shared Function replaceTo(ByVal template As String, ByVal value As String) As String
        Return template.Replace("${}", value)
    End Function

    ''' <summary>
    ''' Escapes text for HTML or XML in a us-ascii part: markup characters become entities and
    ''' every non-ASCII character a numeric reference.
    ''' </summary>
    Public Shared Function xmlEncoding(ByVal str As String) As String
        Dim sb As New StringBuilder(str.Length)
        For Each c As Char In str
            Select Case c
                Case "&"c : sb.Append("&amp;")
                Case "<"c : sb.Append("&lt;")
                Case ">"c : sb.Append("&gt;")
                Case """"c : sb.Append("&quot;")
                Case "'"c : sb.Append("&#39;")
                Case Else
                    If AscW(c) > 127 Then sb.Append("&#").Append(AscW(c)).Append(";") Else sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Drops the characters that XML 1.0 does not allow, so that XmlDocument.LoadXml accepts the text.
    ''' </summary>
    Public Shared Function correctXMLContents(ByVal xml As String) As String
        Return Regex.Replace(xml, "[\x00-\x08\x0B\x0C\x0E-\x1F\uFFFE\uFFFF]", "")
    End Function

    ''' <summary>
    ''' A new file name: the prefix followed by a random key.
    ''' </summary>
    Public Shared Function MAKE_RND_KEY(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N")
    End Function

    ''' <summary>
    ''' With nMode True, the match at position seq (from 0) among all matches of pattern, ignoring
    ''' case; with nMode False, the first match. "" when there is no such match.
    ''' </summary>
    Public Shared Function RegExReturnMatchSeq(ByVal pattern As String, ByVal value As String, ByVal seq As Integer, Optional ByVal nMode As Boolean = True) As String
        Dim matches As MatchCollection = Regex.Matches(value, pattern, RegexOptions.IgnoreCase)
        If Not nMode Then seq = 0
        If seq < matches.Count Then Return matches(seq).Value
        Return ""
    End Function

    ''' <summary>
    ''' Picks the postposition of pair index in symbols (column 0 after a vowel, column 1 after a
    ''' final consonant) for the last character of str; "로" forms also follow a final ㄹ. A digit
    ''' is read as its Korean numeral. A closing bracket group is read past: the particle follows
    ''' the word before it ("제2항(종전의 제3항)으로"), and a text that is one bracket group follows its
    ''' last word ("(보험가입)을"). When the last character is not a Hangul
    ''' syllable, blnJosaAppend is set so the caller can look the word up.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String, ByVal symbols As String(,), ByVal index As Integer, ByRef blnJosaAppend As Boolean) As String
        ' A colon or a comma after the last word or bracket group is not read ("과정:"을, "20대용,"을, "규모(면적):"로).
        Dim text As String = str.TrimEnd().TrimEnd(":"c, ","c).TrimEnd()
        While text.EndsWith(")") AndAlso text.LastIndexOf("("c) > 0
            text = text.Substring(0, text.LastIndexOf("("c)).TrimEnd()
        End While
        ' A text that is one bracket group ("(보험가입)") is read inside it.
        text = text.TrimEnd(")"c, ":"c, ","c).TrimEnd()
        Dim lastChar As Char = If(text.Length > 0, text(text.Length - 1), " "c)
        If Char.IsDigit(lastChar) AndAlso AscW(lastChar) < 128 Then
            blnJosaAppend = True
            lastChar = "영일이삼사오육칠팔구"(AscW(lastChar) - AscW("0"c))
        End If
        Dim finalConsonant As Integer = 0
        If lastChar >= "가"c AndAlso lastChar <= "힣"c Then
            finalConsonant = (AscW(lastChar) - AscW("가"c)) Mod 28
        Else
            blnJosaAppend = True
        End If
        If finalConsonant = 0 OrElse (finalConsonant = 8 AndAlso symbols(index, 0).StartsWith("로")) Then
            Return symbols(index, 0)
        End If
        Return symbols(index, 1)
    End Function

    ''' <summary>
    ''' Removes white space, line breaks and control characters from both ends.
    ''' </summary>
    Public Shared Function TrimAll(ByVal str As String) As String
        Return NTrim(str)
    End Function

    ''' <summary>
    ''' How many times find occurs in str, without overlaps; 0 when either is empty.
    ''' </summary>
    Public Shared Function containCount(ByVal str As String, ByVal find As String) As Integer
        If String.IsNullOrEmpty(str) OrElse String.IsNullOrEmpty(find) Then Return 0
        Return (str.Length - str.Replace(find, "").Length) \ find.Length
    End Function

    ''' <summary>
    ''' Reads a date written as "2012.6.7.", "2012. 6. 7", "2012-06-07" or "20120607"; a text
    ''' with no date in it gives Date.MinValue.
    ''' </summary>
    Public Shared Function toDateFormat(ByVal str As String) As Date
        Dim digits As MatchCollection = Regex.Matches(If(str, ""), "\d+")
        If digits.Count = 1 AndAlso digits(0).Value.Length = 8 Then
            Return Date.ParseExact(digits(0).Value, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End If
        If digits.Count < 3 Then Return Date.MinValue
        Return New Date(CInt(digits(0).Value), CInt(digits(1).Value), CInt(digits(2).Value))
    End Function

    ''' <summary>
    ''' A sort key for an item name: the words before its number are left out (a list holds a loaded law's "서식 1호" beside
    ''' an added "별지 제2호서식") and every number is padded to five digits, so "별표 2" sorts before "별표 10" and "별표 1의2"
    ''' after "별표 1".
    ''' </summary>
    Public Shared Function getIndexColumnSortValue(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(Regex.Replace(str, "^\D+(?=\d)", ""), "\d+", Function(m) m.Value.PadLeft(5, "0"c))
    End Function

    ''' <summary>
    ''' Puts the standard form (the first of each group of gv_specCharsList) in place of its
    ''' variants, so that texts typed with different symbols compare equal. foundCounts, when
    ''' given, counts the replacements per group.
    ''' </summary>
    Public Shared Function updateSpecCharsText(ByVal str As String, Optional ByVal foundCounts As List(Of Integer) = Nothing) As String
        If str Is Nothing Then Return Nothing
        For idx As Integer = 0 To gv_specCharsList.Count - 1
            For depth As Integer = 1 To gv_specCharsList(idx).Count - 1
                Dim n As Integer = containCount(str, gv_specCharsList(idx)(depth))
                If n = 0 Then Continue For
                str = str.Replace(gv_specCharsList(idx)(depth), gv_specCharsList(idx)(0))
                If foundCounts IsNot Nothing AndAlso idx < foundCounts.Count Then foundCounts(idx) += n
            Next
        Next
        Return str
    End Function

    ''' <summary>
    ''' Groups of symbols: the standard form first, then the variants that stand for it.
    ''' </summary>
    Public Shared gv_specCharsList As List(Of List(Of String)) = standardSpecChars()

    Private Shared Function standardSpecChars() As List(Of List(Of String))
        Return New List(Of List(Of String)) From {
            New List(Of String) From {"ㆍ", "·", "‧", "∙", "・"},
            New List(Of String) From {"~", "～", "∼"}}
    End Function

#Region "Trimming and spacing"

    ''' <summary>
    ''' Removes white space, line breaks and control characters from the start only.
    ''' </summary>
    Public Shared Function TrimLeft(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, "^[\s\p{Cc}]+", "")
    End Function

    ''' <summary>
    ''' Removes white space, line breaks and control characters from the end only.
    ''' </summary>
    Public Shared Function TrimRight(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return NTrim(str, False)
    End Function

    ''' <summary>
    ''' Joins the lines of a text into one: line breaks and control characters go, the ends are trimmed.
    ''' </summary>
    Public Shared Function NTrimAll(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return NTrim(Regex.Replace(str, "[\r\n\p{Cc}]+", ""))
    End Function

    ''' <summary>
    ''' Drops the line breaks of a name or title that was typed over several lines.
    ''' </summary>
    Public Shared Function ReplaceCarrigeReturn(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, "[\r\n]+", "")
    End Function

    ''' <summary>
    ''' Turns each run of two or more spaces into one space; line breaks stay.
    ''' </summary>
    Public Shared Function TrimDblSpace(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, " {2,}", " ")
    End Function

    ''' <summary>
    ''' For comparing titles: every run of white space, line breaks included, becomes one space.
    ''' </summary>
    Public Shared Function ReplaceMultiSpaceComplare(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, "\s+", " ")
    End Function

    ''' <summary>
    ''' For comparing a line with a pattern: control characters go, inner white space runs
    ''' become one space and the ends are trimmed.
    ''' </summary>
    Public Shared Function TrimInnerTextCompare(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return ReplaceMultiSpaceComplare(Regex.Replace(str, "[\p{Cc}-[\s]]", "")).Trim
    End Function

    ''' <summary>
    ''' For comparing two whole texts regardless of layout: all white space and control characters go.
    ''' </summary>
    Public Shared Function TrimToTextCompare(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, "[\s\p{Cc}]+", "")
    End Function

    ''' <summary>
    ''' The leading (fore True) or trailing (fore False) run of white space of str.
    ''' </summary>
    Public Shared Function getBlank(ByVal str As String, ByVal fore As Boolean) As String
        If str Is Nothing Then Return ""
        Return Regex.Match(str, If(fore, "^\s*", "\s*$")).Value
    End Function

    ''' <summary>
    ''' Puts blank at the start of every line of value (a database cell, DBNull giving "").
    ''' </summary>
    Public Shared Function setBlankEachLine(ByVal value As Object, ByVal blank As String) As String
        Dim lines As String() = nvl(value).Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
        Return String.Join(vbCrLf, lines.Select(Function(line) blank & line))
    End Function

    ''' <summary>
    ''' The text up to its first line break.
    ''' </summary>
    Public Shared Function getFirstLineText(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim pos As Integer = str.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf})
        Return If(pos < 0, str, str.Substring(0, pos))
    End Function

    ''' <summary>
    ''' The text of str from its first letter or digit on, its leading blanks and special
    ''' symbols skipped; nextIdx gets that position (-1 when there is none).
    ''' </summary>
    Public Shared Function SKIP_HEAD_SPEC(ByVal str As String, ByRef nextIdx As Integer) As String
        nextIdx = -1
        If str Is Nothing Then Return ""
        For i As Integer = 0 To str.Length - 1
            If Char.IsLetterOrDigit(str(i)) Then
                nextIdx = i
                Return str.Substring(i)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' How many characters the two texts have in common from their heads, once the leading
    ''' blanks and special symbols of each are skipped.
    ''' </summary>
    Public Shared Function SAME_HEAD(ByVal str1 As String, ByVal str2 As String) As Integer
        Dim a As String = SKIP_HEAD_SPEC(str1, 0), b As String = SKIP_HEAD_SPEC(str2, 0)
        Dim n As Integer = 0
        While n < a.Length AndAlso n < b.Length AndAlso a(n) = b(n)
            n += 1
        End While
        Return n
    End Function

    ''' <summary>
    ''' Pads the text of value on the right with pad up to length characters.
    ''' </summary>
    Public Shared Function rpad(ByVal value As Object, ByVal length As Integer, ByVal pad As String) As String
        Return nvl(value).PadRight(length, pad(0))
    End Function

#End Region

#Region "Values"

    ''' <summary>
    ''' The text of a value; "" (or defaultValue) for Nothing and DBNull.
    ''' </summary>
    Public Shared Function nvl(ByVal value As Object, Optional ByVal defaultValue As String = "") As String
        If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
        Return value.ToString
    End Function

    ''' <summary>
    ''' The whole number a value holds (text, number, enum value or database cell); 0 when it holds none.
    ''' </summary>
    Public Shared Function parseInt(ByVal value As Object) As Integer
        Dim result As Integer = 0
        If TypeOf value Is [Enum] Then Return Convert.ToInt32(value)
        Integer.TryParse(nvl(value).Trim, result)
        Return result
    End Function

    ''' <summary>
    ''' The same as parseInt.
    ''' </summary>
    Public Shared Function toInt(ByVal value As Object) As Integer
        Return parseInt(value)
    End Function

    ''' <summary>
    ''' Every number written in str, in order ("제5조의2" gives 5 and 2).
    ''' </summary>
    Public Shared Function getMatchDigits(ByVal str As String) As List(Of Integer)
        Return getMatches(str, "\d+").Select(Function(d) parseInt(d)).ToList
    End Function

    ''' <summary>
    ''' The first number written in str; 0 when there is none.
    ''' </summary>
    Public Shared Function getMatchFirstDigit(ByVal str As String) As Integer
        Return parseInt(getFirstMatch(str, "\d+"))
    End Function

    ''' <summary>
    ''' Writes a date given as "2012. 6. 7.", "2012-06-07" or "20120607" in format (such as
    ''' "yyyy. M. d." or "yyyyMMdd"); a text with no date in it comes back as it is.
    ''' </summary>
    Public Shared Function fixDateFormat(ByVal str As String, ByVal format As String) As String
        Dim value As Date
        Try
            value = toDateFormat(str)
        Catch ex As Exception
            Return str
        End Try
        If value = Date.MinValue Then Return str
        Return value.ToString(format, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' True when dateText is a later date than baseDate (both written as fixDateFormat reads them).
    ''' </summary>
    Public Shared Function isPlanDate(ByVal baseDate As String, ByVal dateText As String) As Boolean
        Try
            Return toDateFormat(dateText) > toDateFormat(baseDate)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A telephone number written with hyphens: "0212345678" gives "02-1234-5678", "01012345678"
    ''' "010-1234-5678" and "15881234" "1588-1234". A number written otherwise is kept.
    ''' </summary>
    Public Shared Function getPhoneNoDiplay(ByVal phone As String) As String
        If phone Is Nothing Then Return ""
        Dim digits As String = phone.Trim
        If Not Regex.IsMatch(digits, "^\d{8,11}$") Then Return phone
        Dim m As Match = Regex.Match(digits, If(digits.StartsWith("02"), "^(02)(\d{3,4})(\d{4})$", If(digits.StartsWith("0"), "^(0\d{2})(\d{3,4})(\d{4})$", "^()(\d{4})(\d{4})$")))
        If Not m.Success Then Return phone
        Return If(m.Groups(1).Value.Length > 0, m.Groups(1).Value & "-", "") & m.Groups(2).Value & "-" & m.Groups(3).Value
    End Function

    ''' <summary>
    ''' The character whose code is the hexadecimal text hex ("AC00" gives "가", read as UTF-32 as
    ''' TextCorrectUtil does); with asText False, its decimal reference ("&amp;#44032;") instead.
    ''' </summary>
    Public Shared Function getUnicodeByHexChar(ByVal hex As String, Optional ByVal asText As Boolean = True) As String
        If hex Is Nothing OrElse hex.Trim.Length = 0 Then Return ""
        Dim code As Integer = Convert.ToInt32(hex, 16)
        Return If(asText, Encoding.UTF32.GetString(BitConverter.GetBytes(code)), "&#" & code & ";")
    End Function

#End Region

#Region "Searching"

    ''' <summary>
    ''' Every match of pattern in str, in order.
    ''' </summary>
    Public Shared Function getMatches(ByVal str As String, ByVal pattern As String) As List(Of String)
        If String.IsNullOrEmpty(str) Then Return New List(Of String)
        Return Regex.Matches(str, pattern).Cast(Of Match).Select(Function(m) m.Value).ToList
    End Function

    ''' <summary>
    ''' Every match of each pattern in str, pattern by pattern.
    ''' </summary>
    Public Shared Function getMatches(ByVal str As String, ByVal patterns As IEnumerable(Of String)) As List(Of String)
        Return patterns.SelectMany(Function(p) getMatches(str, p)).ToList
    End Function

    ''' <summary>
    ''' The first match of pattern in str; "" when there is none.
    ''' </summary>
    Public Shared Function getFirstMatch(ByVal str As String, ByVal pattern As String) As String
        If String.IsNullOrEmpty(str) Then Return ""
        Return Regex.Match(str, pattern).Value
    End Function

    ''' <summary>
    ''' True when pattern matches somewhere in str.
    ''' </summary>
    Public Shared Function hasMatches(ByVal str As String, ByVal pattern As String) As Boolean
        Return Not String.IsNullOrEmpty(str) AndAlso Regex.IsMatch(str, pattern)
    End Function

    ''' <summary>
    ''' True when any of the patterns matches somewhere in str.
    ''' </summary>
    Public Shared Function hasMatches(ByVal str As String, ByVal patterns As IEnumerable(Of String)) As Boolean
        Return isMatches(str, patterns)
    End Function

    ''' <summary>
    ''' True when any of the patterns matches somewhere in str.
    ''' </summary>
    Public Shared Function isMatches(ByVal str As String, ByVal patterns As IEnumerable(Of String)) As Boolean
        Return patterns.Any(Function(p) hasMatches(str, p))
    End Function

    ''' <summary>
    ''' True when str meets any of the conditions (each an equal, contains, starts, ends or
    ''' pattern test, see TextCompareData); the page-first-line ones only when isPageFirstLine.
    ''' </summary>
    Public Shared Function isMatches(ByVal str As String, ByVal conditions As IEnumerable(Of TextCompareData), Optional ByVal isPageFirstLine As Boolean = False) As Boolean
        Return conditions.Any(Function(c) c.isMatches(str, isPageFirstLine))
    End Function

    ''' <summary>
    ''' The text of the first match of pattern (case ignored); "" when there is no match. Every caller
    ''' (all with iSubMatch 0) reads the matched text itself: a 공포번호 "법률 제19999호" or a date that
    ''' must end its line, "3조의2" after a lookbehind, a symbol's length test.
    ''' </summary>
    Public Shared Function RegExpReturnSubMatch(ByVal pattern As String, ByVal value As String, ByVal iSubMatch As Integer, Optional ByVal nMode As Boolean = True) As String
        Dim m As Match = Regex.Match(If(value, ""), pattern, RegexOptions.IgnoreCase)
        If Not m.Success Then Return ""
        Return m.Value
    End Function

    ''' <summary>
    ''' The whole first match of pattern (case ignored); "" when there is none.
    ''' </summary>
    Public Shared Function RegExpReturnSubMatch(ByVal pattern As String, ByVal value As String) As String
        Return RegExpReturnSubMatch(pattern, value, 0, False)
    End Function

    ''' <summary>
    ''' True when str contains any of the words; with isEqual, when it equals one of them;
    ''' with ignoreBlank, white space is left out of both before comparing. foundIdx gets the
    ''' index of the word found (-1 when none).
    ''' </summary>
    Public Shared Function contains(ByVal str As String, ByVal words As IEnumerable(Of String), Optional ByVal isEqual As Boolean = False, Optional ByVal ignoreBlank As Boolean = False, Optional ByRef foundIdx As Integer = -1) As Boolean
        foundIdx = -1
        If str Is Nothing OrElse words Is Nothing Then Return False
        Dim text As String = If(ignoreBlank, removeBlank(str), str.Trim)
        Dim i As Integer = 0
        For Each word As String In words
            If Not String.IsNullOrEmpty(word) Then
                Dim w As String = If(ignoreBlank, removeBlank(word), word.Trim)
                If If(isEqual, text = w, w.Length > 0 AndAlso text.Contains(w)) Then
                    foundIdx = i
                    Return True
                End If
            End If
            i += 1
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when str, past its leading blanks, starts with one of the words.
    ''' </summary>
    Public Shared Function startsWith(ByVal str As String, ByVal words As IEnumerable(Of String)) As Boolean
        Return getStartsChar(str?.TrimStart(), words).Length > 0
    End Function

    ''' <summary>
    ''' True when str ends with one of the words.
    ''' </summary>
    Public Shared Function endsWith(ByVal str As String, ByVal words As IEnumerable(Of String)) As Boolean
        If str Is Nothing Then Return False
        Return words.Any(Function(w) Not String.IsNullOrEmpty(w) AndAlso str.EndsWith(w))
    End Function

    ''' <summary>
    ''' The word of the list that str starts with; "" when none.
    ''' </summary>
    Public Shared Function getStartsChar(ByVal str As String, ByVal words As IEnumerable(Of String)) As String
        If str Is Nothing Then Return ""
        Return If(words.FirstOrDefault(Function(w) Not String.IsNullOrEmpty(w) AndAlso str.StartsWith(w)), "")
    End Function

    ''' <summary>
    ''' True when str starts with an opening bracket of the pairs (column 0 of each row).
    ''' </summary>
    Public Shared Function hasOpenTagWithStart(ByVal str As String, ByVal pairs As String(,)) As Boolean
        Return startsWith(str, Enumerable.Range(0, pairs.GetLength(0)).Select(Function(i) pairs(i, 0)))
    End Function

    ''' <summary>
    ''' True when str ends with a closing bracket of the pairs (column 1 of each row).
    ''' </summary>
    Public Shared Function hasCloseTagWithEnd(ByVal str As String, ByVal pairs As String(,)) As Boolean
        Return endsWith(str, Enumerable.Range(0, pairs.GetLength(0)).Select(Function(i) pairs(i, 1)))
    End Function

    ''' <summary>
    ''' The position of the close bracket that closes the bracket opened at startPos, brackets
    ''' nested inside counted: in "제3조(종전의 제2조(정의))에" from the first "(" it is the last ")".
    ''' -1 when it is not closed.
    ''' </summary>
    Public Shared Function indexOf(ByVal str As String, ByVal close As String, ByVal startPos As Integer) As Integer
        If str Is Nothing OrElse startPos < 0 OrElse startPos >= str.Length Then Return -1
        Dim open As String = str(startPos)
        Dim depth As Integer = 0
        For i As Integer = startPos To str.Length - 1
            If String.CompareOrdinal(str, i, close, 0, close.Length) = 0 Then
                depth -= 1
                If depth <= 0 Then Return i
            ElseIf String.CompareOrdinal(str, i, open, 0, open.Length) = 0 Then
                depth += 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The position of the close bracket that closes the first open bracket of str.
    ''' </summary>
    Public Shared Function indexOf(ByVal str As String, ByVal close As String, ByVal open As String) As Integer
        If str Is Nothing Then Return -1
        Return indexOf(str, close, str.IndexOf(open))
    End Function

#End Region

#Region "Replacing and splitting"

    ''' <summary>
    ''' Replaces every find in str by replacement; str itself is changed too.
    ''' </summary>
    Public Shared Function replaceAll(ByRef str As String, ByVal find As String, ByVal replacement As String) As String
        If Not String.IsNullOrEmpty(str) AndAlso Not String.IsNullOrEmpty(find) Then str = str.Replace(find, If(replacement, ""))
        Return str
    End Function

    ''' <summary>
    ''' Replaces, row by row, every text of column 0 of pairs by the text of column 1.
    ''' </summary>
    Public Shared Function replaceAll(ByVal str As String, ByVal pairs As String(,)) As String
        For i As Integer = 0 To pairs.GetLength(0) - 1
            replaceAll(str, pairs(i, 0), pairs(i, 1))
        Next
        Return str
    End Function

    ''' <summary>
    ''' Replaces every variant symbol find in str by its standard form.
    ''' </summary>
    Public Shared Function replaceAllSpecs(ByVal str As String, ByVal find As String, ByVal replacement As String) As String
        Return replaceAll(str, find, replacement)
    End Function

    ''' <summary>
    ''' Replaces the first find at or after startIdx.
    ''' </summary>
    Public Shared Function ReplaceFirst(ByVal str As String, ByVal find As String, ByVal replacement As String, Optional ByVal startIdx As Integer = 0) As String
        If String.IsNullOrEmpty(str) OrElse String.IsNullOrEmpty(find) OrElse startIdx >= str.Length Then Return str
        Dim pos As Integer = str.IndexOf(find, Math.Max(startIdx, 0), StringComparison.Ordinal)
        If pos < 0 Then Return str
        Return str.Substring(0, pos) & replacement & str.Substring(pos + find.Length)
    End Function

    ''' <summary>
    ''' Replaces, from startIdx on, every find (isMulti, as without it) or only the first.
    ''' </summary>
    Public Shared Function Replace(ByVal str As String, ByVal find As String, ByVal replacement As String, Optional ByVal isMulti As Boolean = True, Optional ByVal startIdx As Integer = 0) As String
        If Not isMulti Then Return ReplaceFirst(str, find, replacement, startIdx)
        If String.IsNullOrEmpty(str) OrElse String.IsNullOrEmpty(find) OrElse startIdx >= str.Length Then Return str
        startIdx = Math.Max(startIdx, 0)
        Return str.Substring(0, startIdx) & str.Substring(startIdx).Replace(find, replacement)
    End Function

    ''' <summary>
    ''' Replaces every match of pattern.
    ''' </summary>
    Public Shared Function RegExpReplace(ByVal pattern As String, ByVal str As String, ByVal replacement As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, pattern, replacement)
    End Function

    ''' <summary>
    ''' Removes every match of pattern.
    ''' </summary>
    Public Shared Function removeMatches(ByVal str As String, ByVal pattern As String) As String
        Return RegExpReplace(pattern, str, "")
    End Function

    ''' <summary>
    ''' Removes every match of each pattern, in order.
    ''' </summary>
    Public Shared Function removePatterns(ByVal str As String, ByVal patterns As IEnumerable(Of String)) As String
        For Each pattern As String In patterns
            str = removeMatches(str, pattern)
        Next
        Return str
    End Function

    ''' <summary>
    ''' Removes the CDATA wrapper of an XML text.
    ''' </summary>
    Public Shared Function removeCDATA(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return str.Replace("<![CDATA[", "").Replace("]]>", "")
    End Function

    ''' <summary>
    ''' Removes the revision marks of the comparison table (RevisionResouce.removeRevisionTag).
    ''' </summary>
    Public Shared Function removeCompareTag(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return RevisionResouce.removeRevisionTag(str)
    End Function

    ''' <summary>
    ''' Puts the plain bracket in place of its full-width and other variants, so that index
    ''' patterns written with plain brackets find them.
    ''' </summary>
    Public Shared Function replaceStandardBrace(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim variants As String = "［］【】〔〕〈〉《》（）｛｝", standard As String = "[][][]<><>(){}"
        For i As Integer = 0 To variants.Length - 1
            str = str.Replace(variants(i), standard(i))
        Next
        Return str
    End Function

    ''' <summary>
    ''' Rewrites every image tag of a body text as the program writes it, &lt;img id=N data="..." /&gt;,
    ''' keeping its id (else numbering it) and its data or src.
    ''' </summary>
    Public Shared Function updateBodyImageTag(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim n As Integer = 0
        Return Regex.Replace(str, "<img\b([^>]*?)/?>",
            Function(m)
                n += 1
                Dim id As String = Regex.Match(m.Groups(1).Value, "\bid\s*=\s*[""']?(\d+)", RegexOptions.IgnoreCase).Groups(1).Value
                Dim data As String = Regex.Match(m.Groups(1).Value, "\b(?:data|src)\s*=\s*[""']?([^""'\s>]+)", RegexOptions.IgnoreCase).Groups(1).Value
                Return String.Format("<img id={0} data=""{1}"" />", If(id.Length > 0, id, n.ToString), data)
            End Function, RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Splits str at every separator; empty pieces are left out when removeEmpty.
    ''' </summary>
    Public Shared Function split(ByVal str As String, ByVal separator As String, ByVal removeEmpty As Boolean) As List(Of String)
        Return split(str, separator).Where(Function(piece) Not removeEmpty OrElse piece.Length > 0).ToList
    End Function

    ''' <summary>
    ''' Splits str at every separator, empty pieces kept.
    ''' </summary>
    Public Shared Function split(ByVal str As String, ByVal separator As String) As String()
        If str Is Nothing Then Return New String() {}
        Return str.Split(New String() {separator}, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' The lines (or other pieces) of a text; empty ones left out when removeEmpty.
    ''' </summary>
    Public Shared Function splitContents(ByVal str As String, ByVal separator As String, ByVal removeEmpty As Boolean) As List(Of String)
        Return split(str, separator, removeEmpty)
    End Function

    ''' <summary>
    ''' The pieces of a text between any of the separators, the separators and empty pieces left out.
    ''' </summary>
    Public Shared Function splitContents(ByVal str As String, ByVal separators As String()) As String()
        If str Is Nothing Then Return New String() {}
        Return str.Split(separators, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' The text before the n-th separator ("같은 법 제3조" with " " and 2 gives "같은 법"); for n
    ''' of 1 or less, before the first. The whole text when there are fewer separators.
    ''' </summary>
    Public Shared Function subNStr(ByVal str As String, ByVal separator As String, ByVal n As Integer) As String
        If str Is Nothing Then Return ""
        Dim pos As Integer = -1
        For i As Integer = 1 To Math.Max(n, 1)
            pos = str.IndexOf(separator, pos + 1)
            If pos < 0 Then Return str
        Next
        Return str.Substring(0, pos)
    End Function

    ''' <summary>
    ''' Splits a command text into its words at white space, keeping as one word each match of
    ''' the patterns (such as "제목 외의 부분" or "(종전의 제5조)") and each quoted text: the body and
    ''' addenda commands (keepQuoted) and the 별표/서식 ones alike quote the words they change, and
    ''' their analysers (016 CommandAnalyzerAT/FM.parseCommand too) read a quoted text as one word.
    ''' A match keeps the particle glued after it, as a quoted text does: "별표 1을" is one word, whose
    ''' particle CommandAnalyzerAT.parseIndex drops as from "제2호를" (apart, "을" joined the index).
    ''' </summary>
    Public Shared Function splitPatterns(ByVal str As String, ByVal patterns As IEnumerable(Of String), Optional ByVal keepQuoted As Boolean = True) As List(Of String)
        Dim words As New List(Of String)
        If String.IsNullOrEmpty(str) Then Return words
        ' A quoted text with the particle after it: “다른 사람에게”로 (the commands' curly quotes, or plain ones), first,
        ' so that no pattern's span ends it.
        Dim spans As IEnumerable(Of String) = New String() {"""[^""]*""\S*", ChrW(&H201C) & "[^" & ChrW(&H201D) & "]*" & ChrW(&H201D) & "\S*"}.Concat(If(patterns, New String() {}))
        For Each m As Match In Regex.Matches(wrapSpans(str, spans, Nothing, True), "↘[^↙]*↙\S*|[^\s↘]+")
            words.Add(m.Value.Replace("↘", "").Replace("↙", ""))
        Next
        Return words
    End Function

    ''' <summary>
    ''' Marks with ↘ and ↙ each match of the patterns, and each of the words, that holds a space,
    ''' so that the phrase splitter keeps it as one phrase; of overlapping matches the earlier
    ''' is marked. With isUnifyQuot the curly quotes become plain ones first.
    ''' </summary>
    Public Shared Function seperateWordsBy(ByVal str As String, ByVal patterns As IEnumerable(Of String), ByVal words As IEnumerable(Of String), Optional ByVal isUnifyQuot As Boolean = True) As String
        If String.IsNullOrEmpty(str) Then Return If(str, "")
        If isUnifyQuot Then
            For Each q As String In {ChrW(&H201C), ChrW(&H201D), Chr(-24144), Chr(-24143)}
                str = str.Replace(q, """")
            Next
            str = str.Replace("‘", "'").Replace("’", "'")
        End If
        Return wrapSpans(str, patterns, words)
    End Function

    ''' <summary>
    ''' Marks the fixed phrases of law texts (WORD_DEFINED_STR_SEP) as seperateWordsBy does.
    ''' </summary>
    Public Shared Function seperateWordsWithLaw(ByVal str As String) As String
        Return wrapSpans(str, Nothing, PatternDefined.WORD_DEFINED_STR_SEP)
    End Function

    Private Shared Function wrapSpans(ByVal str As String, ByVal patterns As IEnumerable(Of String), ByVal words As IEnumerable(Of String), Optional ByVal isCommand As Boolean = False) As String
        If String.IsNullOrEmpty(str) Then Return If(str, "")
        Dim wordPatterns = If(words, New String() {}).Where(Function(w) Not String.IsNullOrEmpty(w)).Select(Function(w) Regex.Escape(w))
        Dim regexes As List(Of Regex) = If(patterns, New String() {}).Concat(wordPatterns).Select(Function(p) New Regex(p)).ToList
        Dim sb As New StringBuilder
        Dim pos As Integer = 0
        Do
            ' The next span is the match that starts first after the last one; of two that start together, the
            ' earlier pattern's, so that "같은 조에" stays a word before the index it places ("같은 조에 제3항을"),
            ' as the command analyzers read it.
            Dim first As Match = Nothing
            Dim rank As Integer = 0
            For i As Integer = 0 To regexes.Count - 1
                Dim m As Match = spanFrom(regexes(i), str, pos)
                If m.Success AndAlso (first Is Nothing OrElse m.Index < first.Index) Then first = m : rank = i
            Next
            If first Is Nothing Then Exit Do
            Dim inner As String = first.Value.Trim
            Dim at As Integer = first.Index + first.Value.IndexOf(inner)
            ' In a command, a span ends before a word that an earlier pattern's span begins: "제2항 각 호 외의 부분을" is
            ' the index and "각 호 외의 부분을", whose area CommandAnalyzerBody reads apart from the index (parseIndex drops it).
            For i As Integer = 0 To If(isCommand, rank - 1, -1)
                Dim m As Match = spanFrom(regexes(i), str, at + 1)
                Dim mAt As Integer = If(m.Success, m.Index + m.Value.IndexOf(m.Value.Trim), 0)
                If m.Success AndAlso mAt < at + inner.Length AndAlso Char.IsWhiteSpace(str(mAt - 1)) Then inner = str.Substring(at, mAt - at).Trim
            Next
            If Not inner.Contains(" ") Then
                sb.Append(str, pos, at + inner.Length - pos)
                pos = at + inner.Length
                Continue Do
            End If
            sb.Append(str, pos, at - pos).Append("↘").Append(inner).Append("↙")
            pos = at + inner.Length
        Loop
        Return sb.Append(str.Substring(pos)).ToString
    End Function

    ''' <summary>The first match of r from pos on that holds a space and no marked span.</summary>
    Private Shared Function spanFrom(ByVal r As Regex, ByVal str As String, ByVal pos As Integer) As Match
        Dim m As Match = r.Match(str, pos)
        While m.Success AndAlso Not (m.Value.Trim.Contains(" ") AndAlso Not m.Value.Contains("↘"))
            m = m.NextMatch()
        End While
        Return m
    End Function

#End Region

#Region "Law text"

    ''' <summary>
    ''' Splits a paragraph at its first sentence end (a period after a Hangul syllable, followed
    ''' by white space): isFore gives the first sentence, else the rest with the blank before it
    ''' (a proviso such as " 다만, ..." or a later sentence), "" when there is one sentence only.
    ''' The two parts make up the whole text.
    ''' </summary>
    Public Shared Function splitForeTailText(ByVal str As String, ByVal isFore As Boolean) As String
        If str Is Nothing Then Return ""
        Dim m As Match = Regex.Match(str, "[가-힣]\.(?=\s+\S)")
        Dim cut As Integer = If(m.Success, m.Index + m.Length, str.Length)
        Return If(isFore, str.Substring(0, cut), str.Substring(cut))
    End Function

    ''' <summary>
    ''' The final consonant of the last Hangul syllable of str as a letter ("ㄴ" for "한"); "" when
    ''' the syllable ends in a vowel or str ends in no Hangul syllable.
    ''' </summary>
    Public Shared Function getLastThirdHangul(ByVal str As String) As String
        If String.IsNullOrEmpty(str) Then Return ""
        Dim lastChar As Char = str.TrimEnd()(Math.Max(str.TrimEnd().Length - 1, 0))
        If lastChar < "가"c OrElse lastChar > "힣"c Then Return ""
        Dim code As Integer = PatternDefined.HANGUL_THIRD((AscW(lastChar) - AscW("가"c)) Mod 28)
        Return If(code = 0, "", ChrW(code).ToString)
    End Function

    ''' <summary>
    ''' The postposition of pair index of RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR (0 을/를,
    ''' 1 이/가, 2 은/는, 3 과/와, 4 으로/로, ...) that follows str.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String, ByVal index As Integer, Optional ByRef blnJosaAppend As Boolean = False) As String
        Return getPostPosition(str, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, index, blnJosaAppend)
    End Function

    ''' <summary>
    ''' The subject postposition (이/가) that follows str.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String) As String
        Return getPostPosition(str, 1)
    End Function

    ''' <summary>
    ''' The postposition of pair index (by default 0) of symbols that follows str.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String, ByVal symbols As String(,), Optional ByVal index As Integer = 0) As String
        Return getPostPosition(str, symbols, index, False)
    End Function

    ''' <summary>
    ''' The kind of a character: a half-width digit, an operator, an opening bracket, Hangul,
    ''' Hanja, a Latin letter, a full-width digit, a punctuation mark of law texts (RULES_SYMB),
    ''' another symbol (SPECIAL), or ETC.
    ''' </summary>
    Public Shared Function checkCharType(ByVal str As String) As CHAR_TYPE
        If String.IsNullOrEmpty(str) Then Return CHAR_TYPE.ETC
        Dim c As Char = str(0)
        If c >= "0"c AndAlso c <= "9"c Then Return CHAR_TYPE.CHAR_HALF_NUM
        If "+-*/=<>%^".IndexOf(c) >= 0 Then Return CHAR_TYPE.CHAR_OPERATOR
        If "(「『[{〔【〈《（［｛".IndexOf(c) >= 0 Then Return CHAR_TYPE.CHAR_KAKKO_START
        If (c >= "가"c AndAlso c <= "힣"c) OrElse (c >= ChrW(&H3131) AndAlso c <= ChrW(&H318E)) Then Return CHAR_TYPE.KOREAN
        If c >= ChrW(&H4E00) AndAlso c <= ChrW(&H9FFF) Then Return CHAR_TYPE.CHINA
        If (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) Then Return CHAR_TYPE.ENGLIST
        If Char.IsDigit(c) Then Return CHAR_TYPE.DIGIT
        If ".,ㆍ·:;~)」』]}〕】〉》）］｝""'".IndexOf(c) >= 0 Then Return CHAR_TYPE.RULES_SYMB
        If Char.IsWhiteSpace(c) Then Return CHAR_TYPE.ETC
        Return CHAR_TYPE.SPECIAL
    End Function

    ''' <summary>
    ''' True when str is written as single characters apart, such as "단 서" or "후 단".
    ''' </summary>
    Public Shared Function hasOnlySingleChars(ByVal str As String) As Boolean
        If str Is Nothing Then Return False
        Dim parts As String() = str.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Return parts.Length > 1 AndAlso parts.All(Function(p) p.Length = 1)
    End Function

    ''' <summary>
    ''' The name of a form: by default the other of its two names, the program's for the one written in the document
    ''' ("별지 제3호의2서식" gives "서식 3호의2", as 022 uRelRevisionSampling reads the server's list) and the document's
    ''' for the program's (016 ITransBase heads a deleted 서식's page "[별지 제2호서식]" from its row "서식 2호"); with
    ''' toProgramName False always the name written in the document. A name that is not a form name comes back as it is.
    ''' </summary>
    Public Shared Function GetFMName(ByVal name As String, Optional ByVal toProgramName As Boolean = True) As String
        If name Is Nothing Then Return ""
        Dim m As Match = Regex.Match(name.Trim, "^\[?\s*(?:별지\s*제?\s*(\d+)\s*호?((?:의|-)\s*\d+)?\s*호?\s*서식|서식\s*(\d+)\s*호?((?:의|-)\s*\d+)?)\s*\]?$")
        If Not m.Success Then Return name
        Dim no As String = m.Groups(1).Value & m.Groups(3).Value
        Dim subNo As String = removeBlank(m.Groups(2).Value & m.Groups(4).Value).Replace("-", "의")
        Return If(toProgramName AndAlso m.Groups(1).Success, String.Format("서식 {0}호{1}", no, subNo), String.Format("별지 제{0}호{1}서식", no, subNo))
    End Function

    ''' <summary>
    ''' The name of an annex or form from its server columns: BYL_CLS_NM "별표" gives "별표 N", a
    ''' form ("서식", "별지") the program's form name "서식 N호"; a BYL_NO of six or more digits
    ''' holds the branch number in its last two ("000302" gives 3의2).
    ''' </summary>
    Public Shared Function getBylNodesc(ByVal tableYn As Object, ByVal bylNo As Object, ByVal clsNm As Object) As String
        Dim digits As String = Regex.Replace(nvl(bylNo), "\D", "")
        Dim no As Integer = parseInt(If(digits.Length >= 6, digits.Substring(0, digits.Length - 2), digits))
        Dim subNo As Integer = If(digits.Length >= 6, parseInt(digits.Substring(digits.Length - 2)), 0)
        Dim branch As String = If(subNo > 0, "의" & subNo, "")
        Dim cls As String = nvl(clsNm).Trim
        If cls.Contains("서식") OrElse cls.Contains("별지") OrElse (cls.Length = 0 AndAlso nvl(tableYn) = "N") Then
            Return String.Format("서식 {0}호{1}", no, branch)
        End If
        Return String.Format("{0} {1}{2}", If(cls.Length > 0, cls, "별표"), no, branch)
    End Function

    ''' <summary>
    ''' The levels of an index description from the top down: "제3조제2항제1호가목" gives "제3조",
    ''' "제2항", "제1호" and "가목"; a 별표 is a level too, as 015 CommandATMapper.setMovement reads the
    ''' number a 별표 moves to ("별표 2") from the last one, and so is a 서식 ("별지 제2호서식", not the 호 "제2호"), the
    ''' first level 015 CommandFMMapper.getIndexPart looks the 서식 up by.
    ''' </summary>
    Public Shared Function getIndexPatternMatches(ByVal indexDesc As String) As List(Of String)
        Return getMatches(indexDesc, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT & "|" & PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT & "|(제|第)\s*\d+\s*(세세호|세세목|세호|세목|" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(\s*의\s*\d+)*|[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](세세목|세목|목)").Select(Function(m) m.Trim).ToList
    End Function

    ''' <summary>
    ''' The revision history notes of a line ("&lt;개정 2012. 6. 7.&gt;", "[본조신설 ...]", ...), in order.
    ''' </summary>
    Public Shared Function getRevisionHistory(ByVal str As String) As String
        If String.IsNullOrEmpty(str) Then Return ""
        Return String.Join(" ", revisionHistoryMatches(str).Select(Function(m) m.Value))
    End Function

    ''' <summary>
    ''' The line without its revision history notes. A mark of the user's intent ("[전문개정]",
    ''' "[본조신설]", "&lt;종전의 제3항에서 이동&gt;"), which carries no date, stays for the intent test.
    ''' </summary>
    Public Shared Function removeRevisionHistory(ByVal str As String) As String
        If String.IsNullOrEmpty(str) Then Return If(str, "")
        For Each m As Match In revisionHistoryMatches(str).OrderByDescending(Function(x) x.Index)
            str = str.Remove(m.Index, m.Length)
        Next
        Return str
    End Function

    Private Shared Function revisionHistoryMatches(ByVal str As String) As List(Of Match)
        Dim found As New List(Of Match)
        For Each pattern As String In PatternDefined.REVISION_HISTORY_CONTENTS_OPTION
            For Each m As Match In Regex.Matches(str, pattern)
                If m.Length > 0 AndAlso Not isMatches(m.Value, PatternDefined.INTENT_PATTERN_USER_FORCED_LIST) AndAlso Not found.Any(Function(f) m.Index < f.Index + f.Length AndAlso f.Index < m.Index + m.Length) Then found.Add(m)
            Next
        Next
        Return found.OrderBy(Function(m) m.Index).ToList
    End Function

    ''' <summary>
    ''' Symbol variant depth of group idx of gv_specCharsList (depth 0 is the standard form).
    ''' </summary>
    Public Shared Function getSpecCharsValue(ByVal idx As Integer, ByVal depth As Integer) As String
        Return gv_specCharsList(idx)(depth)
    End Function

    ''' <summary>
    ''' The hexadecimal code of getSpecCharsValue(idx, depth), such as "B7" for "·".
    ''' </summary>
    Public Shared Function getSpecCodeValue(ByVal idx As Integer, ByVal depth As Integer) As String
        Return Hex(AscW(getSpecCharsValue(idx, depth)))
    End Function

    ''' <summary>
    ''' Puts the standard groups back in gv_specCharsList when it has been emptied.
    ''' </summary>
    Public Shared Sub updateSpecCharsList()
        If gv_specCharsList.Count = 0 Then gv_specCharsList = standardSpecChars()
    End Sub

#End Region

End Class
