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

    ''' <summary>
    ''' The 개정문's parse gives the articles it quotes their index style (조 1, 호 10) and leaves the lines of a 별표
    ''' it quotes as they are; the quoted text keeps them (실행 puts a fixed (고정) command's text back into the 개정문 so).
    ''' </summary>
    <Fact>
    Public Sub QuotedArticlesGetTheirIndexStyleButNotTheAnnex()
        Dim core As New RevCoreData With {.m_doc_name = Title}
        core.getDocumentParser(LawWorkDetType.RevisionCommand, LawViewType.BODY, False).toObject(HwpData(
            "도로법 일부를 다음과 같이 개정한다.", "제2조제1항제1호를 다음과 같이 한다.", Ho1, "제3조를 다음과 같이 한다.", Jo3,
            "별표 1을 다음과 같이 한다.", "[별표 1]", Ho2))
        Dim styles As New List(Of String)
        For Each group In core.m_revl_grp_list.Where(Function(g) Not String.IsNullOrEmpty(g.m_cont_hwp_data))
            Using quoted As New LEHwpEdit
                quoted.UtilHwp.SetData(group.m_cont_hwp_data, False)
                For para As Integer = 0 To quoted.UtilHwp.getLastPara()
                    quoted.UtilHwp.SetPos(0, para, 0)
                    styles.Add(quoted.UtilHwp.GetStyleHwpCtrl())
                Next
            End Using
        Next
        Assert.Equal({"10", "1", "0", "0"}, styles)
    End Sub

    ''' <summary>
    ''' An index the next one names more closely ("제3조" before "제3조제1항") is dropped from a command's index list,
    ''' and the other entries stay as they were.
    ''' </summary>
    <Fact>
    Public Sub AnArticleNamedAgainWithItsParagraphLeavesOnlyTheParagraph()
        Dim indexes As New List(Of String) From {"제3조", "제3조제1항", "제5조", "제5조제2항"}
        ICommandAnalyzer.removeUpperIndexInSiblings(indexes)
        Assert.Equal({"제3조제1항", "제5조제2항"}, indexes)
    End Sub

End Class
