Public Class Explore
    <Fact>
    Public Sub Dump()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Dim core As New RevCoreData()
        core.m_view_type = LawViewType.BODY
        Dim cur = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 이 법에서 도로란 차가 다니는 길을 말한다.", "제3조(폐지) 이 조는 삭제된다."}
        Dim amd = {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다.", "제2조(정의) 이 법에서 도로란 차가 다니는 길을 말한다.", "제4조(신설) 이 조는 새로 생긴다."}
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(H(cur))
        core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(H(amd))
        Dim sb As New Text.StringBuilder
        Dim pr As New BODYDiffProcess(core)
        pr.preProcess()
        Dim cl = pr.m_ori_law_list, rl = pr.m_rev_law_list
        Dim cc As New HierarchicalTreeConnector(core)
        Dim sc As New SentencesController(core, cl, rl, LawViewType.BODY, False)
        sc.removePlain(True)
        Dim ip As New IntentParser(core)
        ip.parseIntent(cl) : ip.parseIntent(rl)
        Dim wl As New List(Of WordChanges)
        cc.splitSentenceToWordList(cl, rl, wl)
        sc.setIndexOrder(cl) : sc.setIndexOrder(rl)
        cc.connectTo(cl, rl, True)
        cc.moveTo(cl, rl, True)
        cc.connectToSimular(cl, rl, True, False)
        cc.connectToSameLocate(cl, rl, True)
        sc.compareTo(rl, wl) : sc.diffWord(wl)
        sc.addPJJGMove(rl)
        D(sb, "conn", cl, rl)
        cc.findCreation(cl, rl)
        D(sb, "create", cl, rl)
        cc.findDeletion(core, cl, rl)
        D(sb, "delete", cl, rl)
        core = New RevCoreData()
        core.m_view_type = LawViewType.BODY
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(H(cur))
        core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(H(amd))
        Call New RevisionAnalyzer().analyzeDiff(core)
        For Each g In core.m_body_ctxt_data.m_rev_grp_list
            sb.AppendLine("GRP: " & g.m_rev_indi_sbr.ToString())
            For Each it In g.m_revl_indi_list
                sb.AppendLine("   part " & it.m_rev_type.ToString() & "/" & it.m_rev_area.ToString() & " revv=" & String.Join(",", it.m_revv_law_list.Select(Function(x) x.m_is_curr & ":" & CInt(x.m_indx_type) & ":" & x.m_item_mno)) & " curr=" & String.Join(",", it.m_curr_law_list.Select(Function(x) x.m_is_curr & ":" & CInt(x.m_indx_type) & ":" & x.m_item_mno)))
            Next
        Next
        If core.m_body_ctxt_data.RevisionCompareList IsNot Nothing Then
            For Each r In core.m_body_ctxt_data.RevisionCompareList
                sb.AppendLine("ROW " & r.m_rev_type.ToString() & ": [" & r.m_curr_cont & "] | [" & r.m_revv_cont & "]")
            Next
        End If
        For Each p In core.m_body_ctxt_data.ModifiedPart.PartLawList.Concat(core.m_body_ctxt_data.OriginalPart.PartLawList)
            sb.AppendLine(String.Format("{0} ctxt={1} cont={2} indx={3} mno={4} diff={5}{8} [{6}] {7}", p.m_is_curr, CInt(p.m_ctxt_type), CInt(p.m_cont_type), CInt(p.m_indx_type), p.m_item_mno, p.m_is_diff, p.m_ctxt_cont, If(p.m_diff_prop_list Is Nothing, "", String.Join(";", p.m_diff_prop_list.Select(Function(d) d.m_rev_type.ToString() & "/" & d.diffArea.ToString() & CInt(d.diffArea)))), If(p.m_has_child_diff, "+ch", "")))
        Next
        IO.File.WriteAllText("/tmp/h015b/dump.txt", sb.ToString())
    End Sub
    Private Shared Sub D(sb As Text.StringBuilder, tag As String, cl As List(Of LawPart), rl As List(Of LawPart))
        For Each p In cl.Concat(rl)
            sb.AppendLine(tag & " " & p.m_is_curr & " " & p.m_item_mno & " conn=" & (p.m_conn_lawi IsNot Nothing) & " " & If(p.m_diff_prop_list Is Nothing, "", String.Join(";", p.m_diff_prop_list.Select(Function(d) d.m_rev_type.ToString()))))
            For Each c In p.m_child_list
                sb.AppendLine(tag & "    " & c.m_is_curr & " [" & c.m_ctxt_cont & "] conn=" & (c.m_conn_lawi IsNot Nothing) & " " & If(c.m_diff_prop_list Is Nothing, "", String.Join(";", c.m_diff_prop_list.Select(Function(d) d.m_rev_type.ToString()))))
            Next
        Next
    End Sub
    Private Shared Function H(ByVal lines As String()) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Return editor.UtilHwp.GetData()
        End Using
    End Function
End Class
