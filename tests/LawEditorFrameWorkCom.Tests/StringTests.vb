Public Class StringTests

    Public Sub New()
        ' The patterns hold characters written as code page 949 codes (Chr(-24144)), as on the Korean Windows the program runs on.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
    End Sub

    <Fact>
    Public Sub PostpositionFollowsTheLastSyllable()
        ' (str) is the subject pair, (str, index) a row of APPEND_JOSA_TRANS_PAIR, (str, symbols) its first row.
        Assert.Equal("가", UtilString.getPostPosition("제2조"))
        Assert.Equal("이", UtilString.getPostPosition("제3항"))
        Assert.Equal("은", UtilString.getPostPosition("이 법", 2, False))
        Assert.Equal("는", UtilString.getPostPosition("제2조", 2, False))
        Assert.Equal("으로", UtilString.getPostPosition("제3항", 4, False))
        Assert.Equal("로", UtilString.getPostPosition("제1호", 4))
        Assert.Equal("을", UtilString.getPostPosition("법률", RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR))
        ' A final ㄹ takes the vowel form of 로; a digit reads as its Korean numeral (3 is 삼).
        Assert.Equal("로", UtilString.getPostPosition("법률", 4))
        Assert.Equal("과", UtilString.getPostPosition("제13", 3))
        Assert.Equal("ㄴ", UtilString.getLastThirdHangul("정한"))
        Assert.Equal("", UtilString.getLastThirdHangul("하다"))
        Assert.Equal("", UtilString.getLastThirdHangul("A1"))
    End Sub

    <Fact>
    Public Sub ParagraphSplitsIntoFirstSentenceAndProviso()
        Dim text As String = "① 허가를 받아야 한다. 다만, 2012. 6. 7. 이전에 신고한 자는 그러하지 아니하다."
        Dim fore As String = UtilString.splitForeTailText(text, True)
        Dim tail As String = UtilString.splitForeTailText(text, False)
        Assert.Equal("① 허가를 받아야 한다.", fore)
        Assert.Equal(" 다만, 2012. 6. 7. 이전에 신고한 자는 그러하지 아니하다.", tail)
        Assert.True(UtilString.startsWith(tail, PatternDefined.DAN_START_WORDS))
        ' One sentence: the whole text is the head and there is no tail.
        Assert.Equal("", UtilString.splitForeTailText("이 법은 공포한 날부터 시행한다.", False))
    End Sub

    <Fact>
    Public Sub IndexNamesAreReadIntoLevelsAndForms()
        Assert.Equal({"제3조", "제2항", "제1호의2", "가목"}, UtilString.getIndexPatternMatches("제3조제2항제1호의2가목"))
        Assert.Equal({5, 2}, UtilString.getMatchDigits("제5조의2"))
        Assert.Equal("서식 3호의2", UtilString.GetFMName("별지 제3호의2서식"))
        Assert.Equal("별지 제3호서식", UtilString.GetFMName("서식 3호", False))
        Assert.Equal("별표 1", UtilString.GetFMName("별표 1"))
        Assert.Equal("별표 3의2", UtilString.getBylNodesc("Y", "000302", "별표"))
        Assert.Equal("서식 1호", UtilString.getBylNodesc("N", "1", "서식"))
        ' The close bracket that matches, brackets inside counted.
        Dim desc As String = "제3조(종전의 제2조(정의))에"
        Assert.Equal(desc.Length - 2, UtilString.indexOf(desc, ")", "("))
        Assert.Equal(desc.IndexOf(")"), UtilString.indexOf(desc, ")", desc.LastIndexOf("(")))
        Assert.Equal(-1, UtilString.indexOf("제3조(종전의", ")", "("))
    End Sub

    <Fact>
    Public Sub CommandTextSplitsIntoWordsKeepingPatternsWhole()
        Dim words As List(Of String) = UtilString.splitPatterns("제3조 각 호 외의 부분 중 ""국가 및 지방"" 을 삭제한다.", New String() {"(각\s(항|호))"}, True)
        Assert.Equal({"제3조", "각 호", "외의", "부분", "중", """국가 및 지방""", "을", "삭제한다."}, words)
        ' A 별표/서식 command (keepQuoted False) keeps its quoted text whole too, with the particle after it.
        Assert.Contains(ChrW(&H201C) & "2개 이상" & ChrW(&H201D) & "을", UtilString.splitPatterns("별표 1 제2호 중 " & ChrW(&H201C) & "2개 이상" & ChrW(&H201D) & "을 삭제한다.", New String() {}, False))
        ' Phrases holding a space are marked so that the phrase splitter keeps them together.
        Assert.Equal("↘2012년 6월 7일↙ ↘하고자 하는 사람은↙ 신고한다",
                     UtilString.seperateWordsWithLaw(UtilString.seperateWordsBy("2012년 6월 7일 하고자 하는 사람은 신고한다", PatternDefined.WORD_DEFINED_PATTERN_SEP, New List(Of String))))
    End Sub

    <Fact>
    Public Sub RevisionHistoryNotesAreFoundAndRemoved()
        Dim line As String = "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다. <개정 2012. 6. 7., 2015. 1. 1.>"
        Assert.Equal("<개정 2012. 6. 7., 2015. 1. 1.>", UtilString.getRevisionHistory(line))
        Assert.Equal("제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", UtilString.removeRevisionHistory(line).Trim)
        Assert.Equal("", UtilString.getRevisionHistory("제3조(목적) 이 법은 목적으로 한다."))
        ' Dates written in any of the program's forms compare and convert.
        Assert.Equal("20120607", UtilString.fixDateFormat("2012. 6. 7.", "yyyyMMdd"))
        Assert.Equal("2012. 6. 7.", UtilString.fixDateFormat("20120607", "yyyy. M. d."))
        Assert.Equal("미정", UtilString.fixDateFormat("미정", "yyyyMMdd"))
        Assert.True(UtilString.isPlanDate("2012. 6. 7.", "2013. 1. 1."))
        Assert.False(UtilString.isPlanDate("2013. 1. 1.", "2012. 6. 7."))
    End Sub

    <Fact>
    Public Sub ReplacingAndContainingFollowTheirFlags()
        ' ReplaceFirst and Replace start at the given index; replaceAll changes its argument too.
        Assert.Equal("<a>", UtilString.ReplaceFirst(UtilString.ReplaceFirst("""a""", """", "<", 0), """", ">", 2))
        Assert.Equal("xa ya ya", UtilString.Replace("xa xa xa", "xa", "ya", True, 1))
        Assert.Equal("ya xa", UtilString.Replace("xa xa", "xa", "ya", False))
        Dim text As String = "A-B-C"
        UtilString.replaceAll(text, "-", "+")
        Assert.Equal("A+B+C", text)
        Assert.Equal("a&b c", UtilString.replaceAll("a&amp;b&nbsp;c", New String(,) {{"&amp;", "&"}, {"&nbsp;", " "}}))
        ' contains: any word inside; isEqual: the whole text; ignoreBlank: spaces left out; foundIdx: which word.
        Dim found As Integer = -1
        Assert.True(UtilString.contains("제3조 본문 중", New String() {"단서", "본문"}, False, False, found))
        Assert.Equal(1, found)
        Assert.False(UtilString.contains("제3조 본문 중", New String() {"본문"}, True))
        Assert.True(UtilString.contains("제 3 조", New String() {"제3조"}, True, True))
        Assert.Equal(CHAR_TYPE.CHAR_KAKKO_START, UtilString.checkCharType("("))
        Assert.Equal(CHAR_TYPE.KOR, UtilString.checkCharType("법"))
        Assert.Equal(CHAR_TYPE.CHAR_HALF_NUM, UtilString.checkCharType("7"))
    End Sub

    <Fact>
    Public Sub RevisionMarksAreRemovedFromTheText()
        ' The comparison table takes the marks out of each row before it writes it.
        Assert.Equal("도로의 관리에 관한 법", RevisionResouce.removeRevisionTag("<R>도로의</R> ☆UNDER☆관리에★UNDER☆ 관한 <B>법</B>"))
    End Sub

End Class
