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
    ''' document text) from the end, and also from the start when trimFore is True.
    ''' </summary>
    Public Shared Function NTrim(ByVal str As String, Optional ByVal trimFore As Boolean = True) As String
        Return Regex.Replace(str, If(trimFore, "^[\s\p{Cc}]+|[\s\p{Cc}]+$", "[\s\p{Cc}]+$"), "")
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
    ''' is read as its Korean numeral. When the last character is not a Hangul syllable,
    ''' blnJosaAppend is set so the caller can look the word up.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String, ByVal symbols As String(,), ByVal index As Integer, ByRef blnJosaAppend As Boolean) As String
        Dim text As String = str.TrimEnd()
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
    ''' A sort key for an item name: every number is padded to five digits, so "별표 2" sorts
    ''' before "별표 10" and "별표 1의2" after "별표 1".
    ''' </summary>
    Public Shared Function getIndexColumnSortValue(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Regex.Replace(str, "\d+", Function(m) m.Value.PadLeft(5, "0"c))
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
    Public Shared gv_specCharsList As New List(Of List(Of String)) From {
        New List(Of String) From {"ㆍ", "·", "‧", "∙", "・"},
        New List(Of String) From {"~", "～", "∼"}}

End Class
