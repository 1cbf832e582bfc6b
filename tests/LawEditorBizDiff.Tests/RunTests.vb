''' <summary>
''' The main job, Run (실행): the current and the amended text of a law, typed into the HWP
''' stand-in and parsed by the program's own body parser, compared by RevisionAnalyzer.analyzeDiff
''' into the amendment sentences (개정문) and the diffs behind the comparison table.
''' </summary>
Public Class RunTests

    Private Shared Function Compare(ByVal current As String(), ByVal amended As String()) As RevCoreData
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Dim core As New RevCoreData()
        core.m_view_type = LawViewType.BODY
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(HwpData(current))
        core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(HwpData(amended))
        Call New RevisionAnalyzer().analyzeDiff(core)
        Return core
    End Function

    Private Shared Function HwpData(ByVal lines As String()) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Return editor.UtilHwp.GetData()
        End Using
    End Function

    Private Shared Function Sentences(ByVal core As RevCoreData) As List(Of String)
        Return core.m_body_ctxt_data.m_rev_grp_list.Select(Function(g) g.m_rev_indi_sbr.ToString().Trim()).ToList()
    End Function

    Private Shared Function Article(ByVal parts As List(Of LawPart), ByVal number As Integer) As LawPart
        Return parts.First(Function(p) p.m_pppp_lawi Is Nothing AndAlso p.m_indx_type = LawPartType.JO AndAlso p.m_item_mno = number)
    End Function

    Private Shared Function WordChanges(ByVal part As LawPart) As List(Of String)
        Return part.m_diff_prop_list.Where(Function(d) d.m_rev_type = LawRevPartType.CHGW_REVT) _
            .SelectMany(Function(d) d.wordChangeList.Select(Function(w) CInt(d.diffArea) & ":" & w.m_curr_data & ">" & w.m_revv_data)).ToList()
    End Function

    <Fact>
    Public Sub ChangedAndDeletedArticlesGiveTheirSentencesAndTheNewOneIsMarkedAdded()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 이 법에서 도로란 차가 다니는 길을 말한다.", "제3조(폐지) 이 조는 삭제된다."},
            {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다.", "제2조(정의) 이 법에서 도로란 차가 다니는 길을 말한다.", "제4조(신설) 이 조는 새로 생긴다."})

        Dim text As List(Of String) = Sentences(core)
        ' The program quotes the words with the typographic marks “ and ”.
        Assert.Contains("제1조 중 " & ChrW(&H201C) & "<R>도로에</R>" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "<B>도로의 관리에</B>" & ChrW(&H201D) & "로 한다.", text)
        Assert.Contains("제3조를 삭제한다.", text)
        ' 제2조 is the same in both texts: no sentence names it, and its parts carry no diff.
        Assert.DoesNotContain(text, Function(s) s.Contains("제2조"))
        Dim amended As List(Of LawPart) = core.m_body_ctxt_data.ModifiedPart.PartLawList
        Assert.False(Article(amended, 2).m_is_diff Or Article(amended, 2).m_has_child_diff)
        ' The new 제4조 has no partner in the current text and is marked as added.
        Assert.True(DiffUtils.hasDiffType(Article(amended, 4), LawRevPartType.AddRow))
        ' The word change is kept on the changed paragraph, on both sides.
        Dim paragraph As LawPart = Article(amended, 1).m_child_list(0)
        Assert.Equal({CInt(LawRevPartArea.ALL) & ":도로에>도로의 관리에"}, WordChanges(paragraph))
        Assert.Equal(WordChanges(paragraph), WordChanges(paragraph.m_conn_lawi))
    End Sub

    <Fact>
    Public Sub ChangesInAProvisoOrALatterSentenceStayInThatPart()
        ' 단서 (after "다만,") and 후단 (after "이 경우") are compared apart from the main text, so a
        ' change there is recorded in their own area and the main text shows none.
        Dim proviso As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도와 농로는 제외한다."})
        Dim latter As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도를 말한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도와 지방도를 말한다."})

        Assert.Equal({CInt(LawRevPartArea.PART_COND) & ":사도는>사도와 농로는"},
                     WordChanges(Article(proviso.m_body_ctxt_data.ModifiedPart.PartLawList, 1).m_child_list(0)))
        Assert.Equal({CInt(LawRevPartArea.MAIN_REAR) & ":국도를>국도와 지방도를"},
                     WordChanges(Article(latter.m_body_ctxt_data.ModifiedPart.PartLawList, 1).m_child_list(0)))
    End Sub

End Class
