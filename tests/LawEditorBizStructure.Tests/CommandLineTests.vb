''' <summary>
''' The lines of a 개정문 as RevCommandParser tells them apart: 시행일's article list and the 개정문's
''' styling keep the amendments (commands) and pass over the heading and the articles' text.
''' </summary>
Public Class CommandLineTests
    Inherits KoreanCulture

    ''' <summary>A word change, 다음과 같이 한다, 신설 and 삭제 are commands on the index they name.</summary>
    <Fact>
    Public Sub AmendmentsAreCommandsOnTheirIndex()
        Dim parser As New RevCommandParser()
        Dim amendments As New Dictionary(Of String, String) From {
            {"제3조제1항 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "5년" & ChrW(&H201D) & "으로 한다.", "제3조제1항"},
            {"제3조제1항을 다음과 같이 한다.", "제3조제1항"}, {"제6조를 다음과 같이 신설한다.", "제6조"}, {"제4조를 삭제한다.", "제4조"}}
        For Each amendment In amendments
            Assert.Equal(RevCommandDescType.COMMAND, parser.getCommandType(amendment.Key, Nothing))
            Assert.Equal(amendment.Value, parser.parseCommand(amendment.Key).Single().m_indx_desc_ori_list.Single())
        Next
        Assert.Equal(RevCommandDescType.HEAD, parser.getCommandType("시험관리법 일부를 다음과 같이 개정한다.", Nothing))
        Assert.Equal(RevCommandDescType.CONTENTS, parser.getCommandType("제3조(자격의 유효기간) " & ChrW(&H2460) & " 자격의 유효기간은 5년으로 한다.", Nothing))
    End Sub

End Class
