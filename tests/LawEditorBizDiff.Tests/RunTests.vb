''' <summary>
''' The main job, Run (실행): the current and the amended text of a law, typed into the HWP
''' stand-in and parsed by the program's own body parser, compared by RevisionAnalyzer.analyzeDiff
''' into the amendment sentences (개정문) and the rows of the old/new comparison table (신구조문대비표).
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

    ''' <summary>자구재설정 on columns fromCol to toCol of a line of the amended text (frmMain's SetRangeChange), the range put on
    ''' the parsed 개정 text before 실행 as ForwardManager does, then 실행.</summary>
    Private Shared Function CompareWithARangeReset(ByVal current As String(), ByVal amended As String(), ByVal line As Integer, ByVal fromCol As Integer, ByVal toCol As Integer) As RevCoreData
        Dim law As New LawEditor.Biz.Structure.View.LawViewMainLawData()
        Dim core As New RevCoreData()
        core.m_view_type = LawViewType.BODY
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(HwpData(current))
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, amended))
            editor.UtilHwp.SelectText(line, fromCol, line, toCol)
            Call New LawViewMainUtilRangeChange(law).SetRangeChange(LawViewType.BY_CTXT, editor, False)
            core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(editor.UtilHwp.GetData())
        End Using
        Assert.True(New LawViewMainUtilRangeChange(law).mapPartToIntent(core.m_body_ctxt_data.ModifiedPart.PartLawList, law.LawViewUserIntent.Single()))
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

    ''' <summary>The comparison table as "current | amended" lines, with the underline marks kept.</summary>
    Private Shared Function Rows(ByVal core As RevCoreData) As List(Of String)
        Return core.m_body_ctxt_data.RevisionCompareList.Select(Function(r) r.m_curr_cont & " | " & r.m_revv_cont).ToList()
    End Function

    ''' <summary>The text of the cells of the 신ㆍ구조문대비표 that Run writes, under the template's title.</summary>
    Private Shared Function TableCells(ByVal core As RevCoreData) As String()
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(RunTests).Assembly.Location), "DOC", "COM_TBL_02.hwp"), UtilFolder.GetDocFolder() & "\COM_TBL_02.hwp", True)
        Using table As New LEHwpEdit
            table.UtilHwp.SetData(New HwpRevisedCompareTable().makesCompareTableDocs(core, False, ""), False)
            Return table.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>The 개정문 as the body Run writes it (its sentences, each with the new text it brings).</summary>
    Private Shared Function Written(ByVal core As RevCoreData) As String
        Using editor As New LEHwpEdit
            Call New HwpRevisedCommand("도로법", LawTopType.Act, LawType.ACT, Nothing, LawRevType.PARTREVISION, Nothing).getJoRevContHwp(core.m_body_ctxt_data.m_rev_grp_list, LawMainDataWorkType.Law, editor)
            Return editor.UtilHwp.GetText().Replace(vbCrLf, vbLf)
        End Using
    End Function

    ''' <summary>The lines of a text after a 개정도구 mark made by HwpPositionController with the caret on line caretLine.</summary>
    Private Shared Function Marked(ByVal lines As String(), ByVal caretLine As Integer, ByVal mark As Action(Of HwpPositionController)) As String()
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            editor.UtilHwp.SetPos(0, caretLine, 2)
            mark(New HwpPositionController(editor, LawMenuEventType.RevisionToolUpdateToDelete))
            Return editor.UtilHwp.GetText().Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
        End Using
    End Function

    Private Shared Function Article(ByVal parts As List(Of LawPart), ByVal number As Integer) As LawPart
        Return parts.First(Function(p) p.m_pppp_lawi Is Nothing AndAlso p.m_indx_type = LawPartType.JO AndAlso p.m_item_mno = number)
    End Function

    Private Shared Function FirstParagraph(ByVal core As RevCoreData) As LawPart
        Return Article(core.m_body_ctxt_data.ModifiedPart.PartLawList, 1).m_child_list(0)
    End Function

    Private Shared Function WordChanges(ByVal part As LawPart) As List(Of String)
        Return part.m_diff_prop_list.Where(Function(d) d.m_rev_type = LawRevPartType.CHGW_REVT) _
            .SelectMany(Function(d) d.wordChangeList.Select(Function(w) CInt(d.diffArea) & ":" & w.m_curr_data & ">" & w.m_revv_data)).ToList()
    End Function

    Private Shared Function Quote(ByVal text As String) As String
        ' The program quotes the words with the typographic marks “ and ”.
        Return ChrW(&H201C) & text & ChrW(&H201D)
    End Function

    Private Shared Function Under(ByVal text As String) As String
        Return RevisionResouce.REV_MARKTAG_PAIR(RevMartType.UNDER, 0) & text & RevisionResouce.REV_MARKTAG_PAIR(RevMartType.UNDER, 1)
    End Function

    ''' <summary>Text the amended column leaves out as unchanged (printed as dashes).</summary>
    Private Shared Function Dash(ByVal text As String) As String
        Return RevisionResouce.REV_MARKTAG_PAIR(RevMartType.DASH, 0) & text & RevisionResouce.REV_MARKTAG_PAIR(RevMartType.DASH, 1)
    End Function

    <Fact>
    Public Sub RunWritesTheSentencesAndTheTableRowsOfAChangedAnAddedADeletedArticleAndMovedParagraphs()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다.", "③ 군수는 도로를 청소한다.", "제3조(폐지) 이 조는 삭제된다."},
            {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 군수는 도로를 청소한다.", "③ 시장은 도로를 점검한다.", "제4조(점검) 이 조는 새로 생긴다."})

        Dim text As List(Of String) = Sentences(core)
        Assert.Contains("제1조 중 " & Quote("<R>도로에</R>") & "를 " & Quote("<B>도로의 관리에</B>") & "로 한다.", text)
        Assert.Contains("제4조를 다음과 같이 신설한다.", text)
        ' The new article's text follows its sentence in the 개정문.
        Dim document As String = Written(core)
        Assert.Matches("제4조를 다음과 같이 신설한다\.\n제4조\(점검\)\n\s*이 조는 새로 생긴다\.", document)
        ' A later Run finds the whole block it wrote (from the title to the 부칙) to put the new one in its place.
        Dim lines As List(Of String) = {"도로법 일부개정법률안", "", "도로법 일부를 다음과 같이 개정한다."}.Concat(document.Trim().Split(ChrW(10))).Concat({"", "부칙", "이 법은 공포한 날부터 시행한다."}).ToList()
        Using previous As New LEHwpEdit
            previous.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Dim first, last, list As Integer
            Assert.True(New HwpRevisedCommand("도로법", LawTopType.Act, LawType.ACT, Nothing, LawRevType.PARTREVISION, Nothing).findCommandPara(previous, LawViewType.BODY, "법률", list, first, list, last, New List(Of String)))
            Assert.Equal({0, lines.IndexOf("부칙") - 1}, {first, last})
        End Using
        ' The paragraph of the deleted article goes with it: no sentence of its own.
        Assert.Contains("제3조를 삭제한다.", text)
        Assert.DoesNotContain(text, Function(s) s.StartsWith("제3조에"))
        ' Each of the two swapped paragraphs of 제2조 gives one sentence, and both sides carry the move.
        Assert.Equal(2, text.Where(Function(s) s.StartsWith("제2조제")).Count())
        ' Each is named by its current index and put under the same article at its new one; the
        ' particle follows the word before the bracket (항: 으로).
        Assert.Contains("제2조제3항을 같은 조 제2항(종전의 제3항)으로 한다.", text)
        Assert.Contains("제2조제2항을 같은 조 제3항(종전의 제2항)으로 한다.", text)
        Assert.Equal(5, text.Count)
        For Each part As LawPart In Article(core.m_body_ctxt_data.ModifiedPart.PartLawList, 2).m_child_list.Skip(1)
            Assert.True(DiffUtils.hasDiffType(part, LawRevPartType.MOVE_REVT) And DiffUtils.hasDiffType(part.m_conn_lawi, LawRevPartType.MOVE_REVT))
        Next

        Dim table As List(Of String) = Rows(core)
        ' The current column names the article by its number and title too.
        Assert.Contains(table, Function(r) r.StartsWith("제1조(목적) 이 법은 " & Under("도로에") & " 관하여") And r.EndsWith("제1조(목적) " & Dash("이 법은") & " " & Under("도로의 관리에") & " " & Dash("관하여 규정한다") & "."))
        Assert.Contains(table, Function(r) r.Contains(Under("<신  설>")) And r.EndsWith(Under(" 이 조는 새로 생긴다.")))
        Assert.Contains(table, Function(r) r.Contains(Under(" 이 조는 삭제된다.")) And r.EndsWith(Under("<삭  제>")))
        Assert.Contains(table, Function(r) r.StartsWith("  " & Under("③") & " (생  략) | ") And r.EndsWith(Under("②") & " (현행 제3항과 같음)"))
        Assert.Contains(table, Function(r) r.Contains(Under("②") & " (생  략) | ") And r.EndsWith(Under("③") & " (현행 제2항과 같음)"))
        ' An article is listed once: no second row of its title alone.
        Assert.DoesNotContain("제2조(관리) | 제2조(관리)", table)
    End Sub

    <Fact>
    Public Sub ParagraphsExchangedByTheToolAreNamedByTheirMoveMarks()
        ' 맞교환 (HwpPositionController) marks each 항 "<종전의 제N항에서 이동>", which IntentParser reads as its source.
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다.", "③ 군수는 도로를 청소한다."}
        Dim exchanged = Function(caretPara As Integer, caretPos As Integer, toNo As Integer)
                            Using editor As New LEHwpEdit
                                editor.UtilHwp.InsertText(String.Join(vbCrLf, current))
                                editor.UtilHwp.SetPos(0, caretPara, caretPos)
                                Call New HwpPositionController(editor, Nothing).SetMoveExchange(LawPartType.HA, toNo, 0)
                                Return Sentences(Compare(current, editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)))
                            End Using
                        End Function
        Assert.Equal({"제2조제2항을 같은 조 제3항(종전의 제2항)으로 한다.", "제2조제3항을 같은 조 제2항(종전의 제3항)으로 한다."}, exchanged(3, 0, 3))
        ' 제1항, on its article's line, the same way.
        Assert.Equal({"제2조제1항을 같은 조 제2항(종전의 제1항)으로 한다.", "제2조제2항을 같은 조 제1항(종전의 제2항)으로 한다."}, exchanged(2, 10, 2))
    End Sub

    <Fact>
    Public Sub AProvisoDeletedInAParagraphThatTheToolExchangesKeepsItsSentence()
        ' 삭제 ▾ 단서 on 제2조②, then 맞교환 of ② and ③: the moved 항's words are still compared.
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다. 다만, 사도는 제외한다.", "③ 군수는 도로를 청소한다."}
        Dim core As RevCoreData
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, current))
            editor.UtilHwp.SetPos(0, 3, 2)
            Call New HwpPositionController(editor, LawMenuEventType.RevisionToolUpdateToDelete).setDeleteMark(LawPartType.HANG, LawRevPartArea.PART_COND)
            editor.UtilHwp.SetPos(0, 3, 0)
            Call New HwpPositionController(editor, Nothing).SetMoveExchange(LawPartType.HA, 3, 0)
            core = Compare(current, editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
        Assert.Equal({"제2조제2항 단서를 삭제한다.", "제2조제2항을 같은 조 제3항(종전의 제2항)으로 한다.", "제2조제3항을 같은 조 제2항(종전의 제3항)으로 한다."}, Sentences(core))
        ' The moved 항 is listed once, with its text and its numbers marked: no second row of its numbers alone.
        Assert.Equal({"제2조(관리) " & Under("②") & " 시장은 도로를 점검한다. " & Under("다만, 사도는 제외한다.") & " | 제2조(관리) " & Under("③") & " " & Dash("시장은 도로를 점검한다") & ". " & Under("<단서 삭제>"),
                      "  " & Under("③") & " (생  략) |   " & Under("②") & " (현행 제3항과 같음)"}, Rows(core))
    End Sub

    <Fact>
    Public Sub APartMovedByTheToolWithAWordChangedInItsProvisoShowsItsTextInTheTable()
        ' A word of a 단서 changed, then 맞교환 of 제7조② and ③, or 조문이동 of 제3조 to 제5조, or of 제4조 with a 후단 before its
        ' 단서 to 제6조 or 맞교환 with 제3조: the moved part's row shows its text, the change marked, to its end, in the table too.
        Dim current As String() = {"마을법", "제3조(공원) 주민은 공원을 가꾼다. 다만, 축제가 있으면 그러하지 아니하다.", "제4조(도로) 주민은 도로를 쓴다. 이 경우 주민은 도로를 깨끗이 한다. 다만, 장날이 있으면 그러하지 아니하다.", "제7조(금지 행위) ① 주민은 소음을 내지 아니한다.", "② 주민은 밤에 모이지 아니한다. 다만, 행사가 있으면 그러하지 아니하다.", "③ 주민은 불을 피우지 아니한다."}
        For Each move In {Tuple.Create(4, LawPartType.HA, -3, "행사가", "제7조(금지 행위) " & Under("②") & " 주민은"), Tuple.Create(1, LawPartType.JO, 5, "축제가", Under("제3조") & "(공원) 주민은"),
                          Tuple.Create(2, LawPartType.JO, 6, "장날이", Under("제4조") & "(도로) 주민은"), Tuple.Create(2, LawPartType.JO, -3, "장날이", Under("제4조") & "(도로) 주민은")}
            Dim core As RevCoreData
            Using editor As New LEHwpEdit
                editor.UtilHwp.InsertText(String.Join(vbCrLf, current).Replace(move.Item4, "마을 " & move.Item4))
                editor.UtilHwp.SetPos(0, move.Item1, 0)
                If move.Item3 < 0 Then
                    Call New HwpPositionController(editor, Nothing).SetMoveExchange(move.Item2, -move.Item3, 0)
                Else
                    Call New HwpPositionController(editor, Nothing).setMove(move.Item2, move.Item3, 0)
                End If
                core = Compare(current, editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
            End Using
            Assert.Contains(Rows(core), Function(r) r.StartsWith(move.Item5) AndAlso r.Contains("다만, " & Under(move.Item4) & " 있으면 그러하지 아니하다. | ") AndAlso
                                                    r.EndsWith(Dash("다만,") & " " & Under("마을 " & move.Item4) & " " & Dash("있으면 그러하지 아니하다") & "."))
            Assert.Contains(TableCells(core), Function(cell) Text.RegularExpressions.Regex.IsMatch(cell, "마을 " & move.Item4 & " -+\.$"))
        Next
    End Sub

    <Fact>
    Public Sub AMoveMarkOnAnItemNamesTheItemItCameFrom()
        ' 이동표시 asks for the menu's item below the article (frmMain: LAW_INDEX_DD, the 항); with the caret on a 호 it is that 호.
        Dim current As String() = {"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", " 2. 지방도", " 3. 군도"}
        Dim swapped As String() = {"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", " 2. 군도", " 3. 지방도"}
        Dim markFrom = Function(lines As String(), caretLine As Integer, fromNo As Integer)
                           Return Marked(lines, caretLine, Sub(tools)
                                                                Dim level As LawPartType = LawPartType.LAW_INDEX_DD
                                                                Dim curNo, curSubNo As Integer
                                                                Assert.Equal("", tools.checkToMove(level, curNo, curSubNo))
                                                                Assert.Equal({LawPartType.HO, caretLine - 1}, {level, CType(curNo, LawPartType)})
                                                                tools.setMoveMark(level, fromNo, 0)
                                                            End Sub)
                       End Function
        Dim moved As String() = markFrom(markFrom(swapped, 3, 3), 4, 2)
        Assert.Equal({" 2. 군도  <종전의 제3호에서 이동>", " 3. 지방도  <종전의 제2호에서 이동>"}, moved.Skip(3))
        Assert.Equal({"제1조제2호를 같은 조 제3호(종전의 제2호)로 한다.", "제1조제3호를 같은 조 제2호(종전의 제3호)로 한다."}, Sentences(Compare(current, moved)))
    End Sub

    <Fact>
    Public Sub TheRowOfAMovedItemMarksItsNumberAndPutsTheDotAfterTheMark()
        ' CompareDescriptor.setMovement: a 호 ("1.") or 목 ("가.") that changes its number.
        Dim items As RevCoreData = Compare({"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", " 2. 지방도"}, {"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 지방도", " 2. 국도"})
        Assert.Contains("  " & Under("1") & ". (생  략) | " & "  " & Under("2") & ". (현행 제1호와 같음)", Rows(items))
        Dim subItems As RevCoreData = Compare({"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", "  가. 고속국도", "  나. 일반국도"}, {"도로법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", "  가. 일반국도", "  나. 고속국도"})
        Assert.Contains("    " & Under("가") & ". (생  략) | " & "    " & Under("나") & ". (현행 가목과 같음)", Rows(subItems))
    End Sub

    <Fact>
    Public Sub ChangesInTheMainTextAProvisoOrALatterSentenceAreNamedByThatPart()
        ' 본문, 단서 (after "다만,") and 후단 (after "이 경우") are compared apart, so a change in one
        ' is recorded in its own area and the sentence names that part.
        Dim main As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다."},
            {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다. 다만, 사도는 제외한다."})
        Dim proviso As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도와 농로는 제외한다."})
        Dim latter As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도를 말한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도와 지방도를 말한다."})
        Dim mainLatter As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도를 말한다. 다만, 사도는 제외한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도와 지방도를 말한다. 다만, 사도는 제외한다."})

        Assert.Equal({"제1조 본문 중 " & Quote("<R>도로에</R>") & "를 " & Quote("<B>도로의 관리에</B>") & "로 한다."}, Sentences(main))
        Assert.Equal({"제1조 단서 중 " & Quote("<R>사도는</R>") & "을 " & Quote("<B>사도와 농로는</B>") & "으로 한다."}, Sentences(proviso))
        Assert.Equal({"제1조 후단 중 " & Quote("<R>국도를</R>") & "을 " & Quote("<B>국도와 지방도를</B>") & "로 한다."}, Sentences(latter))
        Assert.Equal({"제1조 본문의 후단 중 " & Quote("<R>국도를</R>") & "을 " & Quote("<B>국도와 지방도를</B>") & "로 한다."}, Sentences(mainLatter))
        ' A change in the 후단 after a 단서 is that 후단's, not the 단서's.
        Assert.Equal({"제1조 단서의 후단 중 " & Quote("<R>길을</R>") & "을 " & Quote("<B>소유 길을</B>") & "로 한다."}, Sentences(Compare(
            {"도로법", "제1조(정의) 도로란 길을 말한다. 다만, 사도는 제외한다. 이 경우 사도는 개인 길을 말한다."},
            {"도로법", "제1조(정의) 도로란 길을 말한다. 다만, 사도는 제외한다. 이 경우 사도는 개인 소유 길을 말한다."})))
        Assert.Equal({CInt(LawRevPartArea.PART_COND) & ":사도는>사도와 농로는"},
                     WordChanges(FirstParagraph(proviso)))
        Assert.Contains(Rows(proviso), Function(r) r.Contains("다만, " & Under("사도는") & " 제외한다.") And r.EndsWith(Dash("다만,") & " " & Under("사도와 농로는") & " " & Dash("제외한다") & "."))
    End Sub

    <Fact>
    Public Sub AProvisoFoundOnOneSideOnlyIsAddedOrDeletedAsAWhole()
        Dim added As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다."})
        Dim deleted As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다."})

        For Each pair In {Tuple.Create(added, LawRevPartType.NEW_REVT), Tuple.Create(deleted, LawRevPartType.DEL_REVT)}
            Assert.Equal({pair.Item2 & ":" & CInt(LawRevPartArea.PART_COND)}, FirstParagraph(pair.Item1).m_diff_prop_list.Select(Function(d) d.m_rev_type & ":" & CInt(d.diffArea)))
        Next
        ' A new 단서 goes "in" its article or paragraph; a deleted one is named as their 단서.
        Assert.Equal({"제1조에 단서를 다음과 같이 신설한다."}, Sentences(added))
        Assert.Equal({"제1조 단서를 삭제한다."}, Sentences(deleted))
        Assert.Equal({"제1조제1항에 단서를 다음과 같이 신설한다."}, Sentences(Compare(
            {"도로법", "제1조(목적) ① 이 법은 도로에 관하여 규정한다.", "② 시장은 도로를 점검한다."},
            {"도로법", "제1조(목적) ① 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다.", "② 시장은 도로를 점검한다."})))
        ' The rows show the article's text with the 단서 marked new or deleted.
        ' The amended column leaves the unchanged text out (dashes).
        Assert.Contains(Rows(added), Function(r) r.StartsWith("제1조(목적) 이 법은 도로에 관하여 규정한다. " & Under("<단서 신설>") & " | 제1조(목적) " & Dash("이 법은 도로에 관하여 규정한다") & ". " & Under("다만, 사도는 제외한다.")))
        Assert.Contains(Rows(deleted), Function(r) r.StartsWith("제1조(목적) 이 법은 도로에 관하여 규정한다. " & Under("다만, 사도는 제외한다.")) And r.EndsWith(Dash("이 법은 도로에 관하여 규정한다") & ". " & Under("<단서 삭제>")))
        ' The 개정문 brings the new 단서's text after its sentence.
        Assert.Matches("제1조에 단서를 다음과 같이 신설한다\.\n\s*다만, 사도는 제외한다\.", Written(added))
        ' A new 후단 (after "이 경우") the same way, in its article's row.
        Dim latter As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 국도는 장관이 관리한다."})
        Assert.Equal({"제1조에 후단을 다음과 같이 신설한다."}, Sentences(latter))
        Assert.Equal({"제1조(목적) 이 법은 도로에 관하여 규정한다. " & Under("<후단 신설>") & " | 제1조(목적) " & Dash("이 법은 도로에 관하여 규정한다") & ". " & Under("이 경우 국도는 장관이 관리한다.")}, Rows(latter))
    End Sub

    <Fact>
    Public Sub ANewLatterOfANumberedParagraphGoesInThatParagraph()
        ' As a new 단서 does (above), not "제1조에 제1항 후단을".
        Assert.Equal({"제1조제1항에 후단을 다음과 같이 신설한다."}, Sentences(Compare(
            {"도로법", "제1조(목적) ① 이 법은 도로에 관하여 규정한다.", "② 시장은 도로를 점검한다."},
            {"도로법", "제1조(목적) ① 이 법은 도로에 관하여 규정한다. 이 경우 국도는 장관이 관리한다.", "② 시장은 도로를 점검한다."})))
    End Sub

    <Fact>
    Public Sub ANewParagraphIsUnderlinedWholeInTheAmendedColumn()
        ' As a new article (above) and as a deleted 항 is in the current column.
        Assert.Equal({"제1조(관리) " & Under("<신  설>") & " | 제1조(관리) " & Under("③군수는 도로를 청소한다.")}, Rows(Compare(
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다."},
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다.", "③ 군수는 도로를 청소한다."})))
    End Sub

    <Fact>
    Public Sub ANewParagraphBetweenTwoIsStatedOnceBesideTheParagraphsRenumberedBehindIt()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다.", "③ 군수는 도로를 청소한다."},
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 구청장은 도로를 보수한다.", "③ 시장은 도로를 점검한다.", "④ 군수는 도로를 청소한다."})
        Assert.Equal({"제1조에 제2항을 다음과 같이 신설한다.", "제1조제2항을 같은 조 제3항(종전의 제2항)으로 한다.", "제1조제3항을 같은 조 제4항(종전의 제3항)으로 한다."}, Sentences(core))
        ' Its text follows its sentence once.
        Assert.Single(Text.RegularExpressions.Regex.Matches(Written(core), "구청장은 도로를 보수한다"))
    End Sub

    <Fact>
    Public Sub ANewParagraphBeforeOneWhoseItemsChangeRenumbersThatParagraphWithItsItems()
        ' The 항 moved behind the new one keeps its text, not its 호: it is still the current 제2항, not a 신설.
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호를 점검한다.", "1. 차도", "2. 보도"},
            {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 구청장은 도로를 보수한다.", "③ 시장은 다음 각 호를 점검한다.", "1. 차도", "2. 교량", "3. 보도"})
        Assert.Equal({"제1조에 제2항을 다음과 같이 신설한다.", "제1조제2항을 같은 조 제3항(종전의 제2항)으로 한다.",
                      "제1조제3항(종전의 제2항)에 제2호를 다음과 같이 신설한다.", "제1조제3항(종전의 제2항)제2호를 같은 항 제3호(종전의 제2호)로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub AnArticleOfOneUnnumberedParagraphMadeItsSecondIsNamedByItsTextOutsideTheTitle()
        ' A new ① before an article's one unnumbered paragraph: the paragraph's former index is the 제목 외의 부분.
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) 도로는 국가가 관리한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 새로 관리한다.", "② 도로는 국가가 관리한다."})
        Assert.Equal({"제2조에 제1항을 다음과 같이 신설한다.", "제2조 제목 외의 부분을 같은 조 제2항(종전의 제목 외의 부분)으로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub AnArticleOfSeveralParagraphsDeletedBesideAnEarlierMovedOneIsDeletedWhole()
        ' 삭제 ▾ 조문 on 제3조 and 조문이동 of 제2조 to 제5조, as the program's 개정도구 make them.
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) 도로는 국가가 관리한다.", "제3조(점검) ① 시장은 도로를 점검한다.", "② 점검은 매년 한다.", "제4조(비용) 비용은 국가가 부담한다."}
        Dim amended As String()
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, current))
            editor.UtilHwp.SetPos(0, 3, 2)
            Call New HwpPositionController(editor, LawMenuEventType.RevisionToolUpdateToDelete).setDeleteMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.ALL)
            editor.UtilHwp.SetPos(0, 2, 0)
            Call New HwpPositionController(editor, Nothing).setMove(LawPartType.LAW_INDEX_DT, 5, 0)
            amended = editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
        Dim core As RevCoreData = Compare(current, amended)
        Assert.Equal({"제3조를 삭제한다.", "제2조를 제5조(종전의 제2조)로 한다."}, Sentences(core))
        ' The article's row is the one it has when deleted alone.
        Assert.Contains(Rows(Compare(current, current.Where(Function(l, i) i < 3 Or i > 4).ToArray())).Single(), Rows(core))
    End Sub

    <Fact>
    Public Sub ArticlesRenumberedBehindANewOneAreShownAsTheCurrentArticlesUnderTheirNewNumbers()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 이 법에서 도로란 길을 말한다.", "제3조(관리) 도로는 국가가 관리한다."},
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(점검) 시장은 도로를 점검한다.", "제3조(정의) 이 법에서 도로란 길을 말한다.", "제4조(관리) 도로는 국가가 관리한다."})

        Dim amended As List(Of LawPart) = core.m_body_ctxt_data.ModifiedPart.PartLawList
        Assert.True(DiffUtils.hasDiffType(Article(amended, 2), LawRevPartType.NEW_REVT))
        Assert.Equal(2, Article(amended, 3).m_conn_lawi.m_item_mno)
        Assert.Equal(3, Article(amended, 4).m_conn_lawi.m_item_mno)
        Assert.StartsWith("제2조를 다음과 같이 신설하고,", Sentences(core).Single())
        Assert.Contains(", 제2조를 제3조", Sentences(core).Single())
        Dim table As List(Of String) = Rows(core)
        ' Articles next to each other share a row.
        Assert.Contains(Under("제2조") & "ㆍ" & Under("제3조") & " (생  략) | " & Under("제3조") & "ㆍ" & Under("제4조") & " (현행 제2조 및 제3조와 같음)", table)
    End Sub

    <Fact>
    Public Sub RunOnTheAddendumViewHandsTheSentencesToTheAddendumOfTheirPublicationNumber()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Dim compareAddenda As Func(Of String, String, RevCoreData) =
            Function(current, amended)
                Dim core As New RevCoreData()
                core.m_view_type = LawViewType.AD
                core.m_doc_name = "도로법"
                core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.AD, False).toObject(
                    HwpData({"부칙 <법률 제1234호, 2020. 1. 1.>", current}), HwpData({"부칙 <법률 제1234호, 2020. 1. 1.>", amended}))
                Call New RevisionAnalyzer().analyzeDiff(core)
                Return core
            End Function
        Dim adSentences = Function(core As RevCoreData) core.m_ad_docs.Single().m_rev_grp_list.Select(Function(g) g.m_rev_indi_sbr.ToString().Trim())
        Dim articled As RevCoreData = compareAddenda("제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제1조(시행일) 이 법은 공포 후 6개월이 경과한 날부터 시행한다.")

        ' Each sentence is headed by the 부칙 it amends.
        Assert.Equal({"법률 제1234호 도로법 부칙 제1조 중 " & Quote("<R>공포한</R>") & "을 " & Quote("<B>공포 후 6개월이 경과한</B>") & "으로 한다."}, adSentences(articled))
        ' The table lists the 부칙's heading and its changed article once each.
        Assert.Equal(2, Rows(articled).Count)
        Assert.Single(Rows(articled), Function(r) r.StartsWith("제1조(시행일)"))
        ' A 부칙 of a single sentence is named by its heading alone: that sentence is its text, not a title (제목).
        Assert.Equal({"법률 제1234호 도로법 부칙 중 " & Quote("<R>공포한</R>") & "을 " & Quote("<B>공포 후 6개월이 경과한</B>") & "으로 한다."},
                     adSentences(compareAddenda("이 법은 공포한 날부터 시행한다.", "이 법은 공포 후 6개월이 경과한 날부터 시행한다.")))
    End Sub

    <Fact>
    Public Sub TheSentenceOfTheAddendumFollowsTheArticlesAmendedBeforeIt()
        Dim core As RevCoreData = Compare({"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) 도로는 국가가 관리한다.", "제3조(청소) 군수는 도로를 청소한다."},
                                          {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다.", "제2조(관리) 도로는 시가 관리한다.", "제3조(청소) 구청장은 도로를 청소한다."})
        core.m_view_type = LawViewType.AD
        core.m_doc_name = "도로법"
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.AD, False).toObject(
            HwpData({"부칙 <법률 제1234호, 2020. 1. 1.>", "이 법은 공포한 날부터 시행한다."}), HwpData({"부칙 <법률 제1234호, 2020. 1. 1.>", "이 법은 공포 후 1년부터 시행한다."}))
        Call New RevisionAnalyzer().analyzeDiff(core)
        ' The 개정문 amends the articles in their order, and the 부칙 after them.
        Assert.Equal({"제1조", "제2조", "제3조", "법률"}, core.m_revl_grp_list.Select(Function(g) g.m_rev_indi_sbr.ToString().Trim().Split(" "c)(0)))
    End Sub

    <Fact>
    Public Sub ItemsAllNewUnderAParagraphOrAnArticleWithoutItemsAreAddedInOneSentence()
        Dim core As RevCoreData = Compare({"도로법", "제1조(관리) ① 시장은 도로를 점검한다.", "② 도로는 국가가 관리한다.", "제2조(청소) 군수는 도로를 청소한다."},
                                          {"도로법", "제1조(관리) ① 시장은 다음 각 호를 점검한다.", "1. 국도", "2. 지방도", "② 도로는 국가가 관리한다.", "제2조(청소) 군수는 다음 각 호를 청소한다.", "1. 차도", "2. 인도"})
        Dim change As String = " 중 " & Quote("<R>도로를</R>") & "을 " & Quote("<B>다음 각 호를</B>") & "로 한다."
        Assert.Equal({"제1조제1항" & change, "제1조제1항에 각 호를 다음과 같이 신설한다.", "제2조" & change, "제2조에 각 호를 다음과 같이 신설한다."}, Sentences(core))
        ' Each 호 is written once after its sentence, and stands in one row of the table.
        Assert.Matches("제1조제1항에 각 호를 다음과 같이 신설한다\.\n *1\. 국도\n *2\. 지방도\n제2조 중 [^\n]+\n제2조에 각 호를 다음과 같이 신설한다\.\n *1\. 차도\n *2\. 인도\n*$", Written(core))
        Assert.Single(Rows(core), Function(r) r.Contains("2.지방도"))
    End Sub

    <Fact>
    Public Sub RunNamesTheItemsInArticleOrderAndWritesTheTableARowAnEntry()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. 도로란 길을 말한다.", "2. 사도란 개인 길을 말한다.", "3. 국도란 국가 길을 말한다.",
             "제3조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호를 점검한다.", "1. 포장", "2. 배수", "제4조(폐지) 이 조는 삭제된다.", "제5조(벌칙) 도로를 훼손한 자는 처벌한다."},
            {"도로법", "제1조(목적) 이 법은 도로의 관리에 관하여 규정한다.", "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. 도로란 길을 말한다.", "2. 국도란 국가 길을 말한다.",
             "제3조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호를 점검한다.", "1. 포장", "2. 배수", "3. 조명", "제3조의2(과태료) 과태료를 부과한다.", "제5조(벌칙) 도로를 훼손한 자는 처벌한다."})

        ' A 호 is named by its number under its article (the 항 of an article without numbered 항 is left out),
        ' and the sentences follow the articles, the new last one included.
        Assert.Equal({"제1조 중 " & Quote("<R>도로에</R>") & "를 " & Quote("<B>도로의 관리에</B>") & "로 한다.", "제2조제2호를 삭제한다.",
                      "제2조제3호를 같은 조 제2호(종전의 제3호)로 한다.", "제3조제2항에 제3호를 다음과 같이 신설한다.", "제3조의2를 다음과 같이 신설하고, 제4조를 삭제한다."}, Sentences(core))
        ' Only what is added brings its text; a deleted part's text does not follow its sentence.
        Dim document As String = Written(core)
        Assert.Contains("제2조제2호를 삭제한다." & vbLf & "제2조제3호를", document)
        Assert.Matches("신설한다\.\n\s*3\. 조명\n제3조의2를 다음과 같이 신설하고, 제4조를 삭제한다\.\n제3조의2\(과태료\)\n\s*과태료를 부과한다\.$", document.TrimEnd())

        ' The table: under the headings 현행 and 개정안, one row an entry, its current text on the left.
        Dim cells As String() = TableCells(core)
        ' The template's title stands above the table.
        Assert.Equal("신ㆍ구조문대비표", cells(0))
        cells = cells.Skip(1).ToArray()
        Dim entries As List(Of RevCompInfo) = core.m_body_ctxt_data.RevisionCompareList
        Assert.Equal(2 + 2 * entries.Count, cells.Length)
        Assert.Equal({"현        행", "개   정   안"}, cells.Take(2))
        Assert.Equal(entries.Select(Function(r) UtilString.removeCompareTag(r.m_curr_cont)), cells.Where(Function(c, i) i >= 2 And i Mod 2 = 0))
        Dim amended As String() = cells.Where(Function(c, i) i >= 2 And i Mod 2 = 1).ToArray()
        Assert.Equal({"  <삭  제>", "  3.조명", "제3조의2(과태료) 과태료를 부과한다.", "  <삭  제>"}, {amended(2), amended(5), amended(6), amended(7)})
    End Sub

    <Fact>
    Public Sub TheFullRevisionMarkGivesTheArticleOrTheParagraphAnew()
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 도로를 점검한다."}
        ' On an article the mark is "[전문개정]" on a line under it; its changed words go with it.
        Dim article As String() = Marked(current.Select(Function(l) l.Replace("도로에", "국도에")).ToArray(), 1, Sub(tools) tools.setAllRevMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.ALL))
        Assert.Equal("[전문개정]", article(2).Trim())
        Dim core As RevCoreData = Compare(current, article)
        Assert.Equal({"제1조를 다음과 같이 한다."}, Sentences(core))
        ' The article's new text follows its sentence in the 개정문.
        Assert.Matches("제1조를 다음과 같이 한다\.\n제1조\(목적\)\n\s*이 법은 국도에 관하여 규정한다\.", Written(core))
        ' Its 대비표 row holds the whole article on each side: the current text and the new one.
        Assert.Equal({Under("제1조(목적)") & Under(" 이 법은 도로에 관하여 규정한다.") & " | " & Under("제1조(목적)") & Under(" 이 법은 국도에 관하여 규정한다.")}, Rows(core))
        ' On a 항 it is "<전문개정>" at the end of its line.
        Dim paragraph As String() = Marked(current, 3, Sub(tools) tools.setAllRevMark(LawPartType.HANG, LawRevPartArea.ALL))
        Assert.EndsWith("<전문개정>", paragraph(3))
        core = Compare(current, paragraph)
        Assert.Equal({"제2조제2항을 다음과 같이 한다."}, Sentences(core))
        Assert.Equal({"제2조(관리) " & Under("②시장은 도로를 점검한다.") & " | 제2조(관리) " & Under("②시장은 도로를 점검한다.")}, Rows(core))
    End Sub

    <Fact>
    Public Sub TheFullRevisionMarkOnTheItemsOrOnThePartOutsideThemGivesThatPartAnew()
        Dim current As String() = {"도로법", "제1조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호의 일을 한다.", "1. 포장 닦기", "2. 배수"}
        ' "<각 호 전문개정>" on the 항: its 호 are given anew together, a new one among them.
        Dim items As New List(Of String)(Marked(current, 2, Sub(tools) tools.setAllRevMark(LawPartType.HANG, LawRevPartArea.SUB_LIST)))
        Assert.EndsWith("<각 호 전문개정>", items(2))
        items(3) = "1. 포장 물로 씻기"
        items.Add("3. 청소")
        Dim core As RevCoreData = Compare(current, items.ToArray())
        Assert.Equal({"제1조제2항 각 호를 다음과 같이 한다."}, Sentences(core))
        Assert.Matches("각 호를 다음과 같이 한다\.\n *1\. 포장 물로 씻기\n *2\. 배수\n *3\. 청소", Written(core))
        Assert.Equal({"제1조(관리) ②시장은 다음 각 호의 일을 한다." & vbCrLf & "  " & Under("1.포장 닦기") & vbCrLf & "  " & Under("2.배수") & " | 제1조(관리) ②시장은 다음 각 호의 일을 한다." & vbCrLf & "  " & Under("1.포장 물로 씻기") & vbCrLf & "  " & Under("2.배수") & vbCrLf & "  " & Under("3.청소")}, Rows(core).Select(Function(r) r.TrimEnd()))
        ' "<각 호 외 전문개정>": the text before them is given anew.
        Dim head As String() = Marked(current, 2, Sub(tools) tools.setAllRevMark(LawPartType.HANG, LawRevPartArea.SUBL_ELSE)).Select(Function(l) l.Replace("일을", "일을 맡아")).ToArray()
        core = Compare(current, head)
        Assert.Equal({"제1조제2항 각 호 외의 부분을 다음과 같이 한다."}, Sentences(core))
        Assert.Matches("각 호 외의 부분을 다음과 같이 한다\.\n *② 시장은 다음 각 호의 일을 맡아 한다\.", Written(core))
        Assert.Equal({"제1조(관리) " & Under("②시장은 다음 각 호의 일을 한다.") & " | 제1조(관리) " & Under("②시장은 다음 각 호의 일을 맡아 한다.")}, Rows(core))
    End Sub

    <Fact>
    Public Sub TheItemsGivenAnewWithOneFewerNeedNoDeletionOfTheOneTakenOut()
        ' "<각 호 전문개정>" on a 항 and on an article, 1. rewritten and 3. taken out: the new 호 stand for all of them.
        Dim current As String() = {"대장간법", "제1조(관리) ① 이장은 대장간을 관리한다.", "② 이장은 다음 각 호의 일을 한다.", "1. 화로 닦기", "2. 풀무 살피기", "3. 망치 세기",
                                   "제2조(준수) 대장간을 찾는 사람은 다음 각 호를 지킨다.", "1. 불을 조심한다.", "2. 망치를 제자리에 둔다.", "3. 물을 아낀다."}
        For Each caret As Integer In {2, 6}
            Dim items As List(Of String) = Marked(current, caret, Sub(tools) tools.setAllRevMark(LawPartType.HANG, LawRevPartArea.SUB_LIST)).ToList()
            items(caret + 1) = items(caret + 1) & " 새로"
            items.RemoveAt(caret + 3)
            Dim core As RevCoreData = Compare(current, items.ToArray())
            Assert.Equal({If(caret = 2, "제1조제2항", "제2조") & " 각 호를 다음과 같이 한다."}, Sentences(core))
            Assert.Matches("각 호를 다음과 같이 한다\.\n *1\. [^\n]+ 새로\n *2\. [^\n]+\n*$", Written(core))
            Dim row As String = Rows(core).Single().Split("|"c)(1)
            Assert.Equal({Under("1." & current(caret + 1).Substring(3) & " 새로"), Under("2." & current(caret + 2).Substring(3))}, row.Split({vbCrLf}, StringSplitOptions.None).Skip(1).Select(Function(l) l.Trim()))
        Next
    End Sub

    <Fact>
    Public Sub APartGivenAnewWithAnItemMoreOrFewerNeedsNoSentenceForThatItem()
        ' "<전문개정>" on ② with 호 1. 2., or "[전문개정]" on its article, the text changed and 3. added or 2. taken out: the
        ' ② or the article given anew stands for its 호.
        Dim current As String() = {"대장간법", "제1조(목적) 이 법은 대장간에 관하여 규정한다.", "제2조(관리) ① 이장은 대장간을 관리한다.", "② 이장은 다음 각 호의 일을 한다.", "1. 화로 닦기", "2. 풀무 살피기"}
        For Each paragraph As Boolean In {True, False}
            For Each more As Boolean In {True, False}
                Dim items As List(Of String) = Marked(current, If(paragraph, 3, 2), Sub(tools) tools.setAllRevMark(If(paragraph, LawPartType.HANG, LawPartType.SINGLE_CONTENTS), LawRevPartArea.ALL)).Select(Function(l) l.Replace("일을", "일을 맡아")).ToList()
                If more Then items.Insert(6, "3. 망치 세기") Else items.RemoveAt(5)
                Dim core As RevCoreData = Compare(current, items.ToArray())
                Assert.Equal({If(paragraph, "제2조제2항을", "제2조를") & " 다음과 같이 한다."}, Sentences(core))
                Assert.Single(Rows(core))
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheDeleteMarkOnAProvisoOrAnArticleGivesWhatDeletingItByHandGives()
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다. 다만, 사도는 제외한다.", "제2조(폐지) 이 조는 삭제된다.", "제3조(관리) 도로는 국가가 관리한다."}
        Dim proviso As String() = Marked(current, 1, Sub(tools) tools.setDeleteMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.PART_COND))
        Assert.Equal("제1조(목적) 이 법은 도로에 관하여 규정한다.", proviso(1))
        Assert.Equal({"제1조 단서를 삭제한다."}, Sentences(Compare(current, proviso)))
        ' The article's text becomes "삭제", and the article is deleted as one whose lines are taken out.
        Dim article As String() = Marked(current, 2, Sub(tools) tools.setDeleteMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.ALL))
        Assert.Equal("제2조 삭제", article(2).Trim())
        Assert.Equal({"제2조를 삭제한다."}, Sentences(Compare(current, article)))
        Assert.Equal(Sentences(Compare(current, current.Where(Function(l, i) i <> 2).ToArray())), Sentences(Compare(current, article)))
    End Sub

    <Fact>
    Public Sub TheDeleteMarkOnAnArticleWithParagraphsDeletesTheArticleAlone()
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 도로를 점검한다.", "1. 국도", "2. 지방도", "③ 군수는 도로를 청소한다.", "제3조(비용) 비용은 국가가 부담한다."}
        Dim core As RevCoreData = Compare(current, Marked(current, 2, Sub(tools) tools.setDeleteMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.ALL)))
        ' Its 항 and 호 go with it: one sentence, and the one row of the article with its lines taken out.
        Assert.Equal({"제2조를 삭제한다."}, Sentences(core))
        Dim row As String = Rows(core).Single()
        Assert.Contains(Under("③군수는 도로를 청소한다."), row)
        Assert.Equal(Rows(Compare(current, current.Where(Function(l, i) i < 2 Or i > 6).ToArray())).Single(), row)
    End Sub

    <Fact>
    Public Sub TheDeleteMarkOnTheFirstParagraphOnItsArticlesLineDeletesThatParagraphAlone()
        ' 삭제 ▾ 항 with the caret in ① on the article's line (frmMain.forceUpdateToRevision passes HANG).
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 도로를 점검한다.", "1. 국도", "2. 지방도"}
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, current))
            editor.UtilHwp.SetPos(0, 2, 12)
            Call New HwpPositionController(editor, LawMenuEventType.RevisionToolUpdateToDelete).setDeleteMark(LawPartType.HANG, LawRevPartArea.ALL)
            Dim marked As String() = editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal({"제2조(관리) ① 삭제", "② 시장은 다음 도로를 점검한다.", "1. 국도", "2. 지방도"}, marked.Skip(2).Select(Function(l) l.Trim()))
            Assert.Equal({"제2조제1항을 삭제한다."}, Sentences(Compare(current, marked)))
        End Using
    End Sub

    <Fact>
    Public Sub ItemsThatGoAllTogetherAreDeletedInOneSentenceOrWithTheirParagraphOrArticle()
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호를 점검한다.", "1. 국도", "2. 지방도",
                                   "제3조(청소) 군수는 다음 각 호를 청소한다.", "1. 차도", "2. 인도", "3. 광장"}
        ' The 항 or the article deleted by the mark takes its 호 with it.
        Assert.Equal({"제2조제2항을 삭제한다."}, Sentences(Compare(current, Marked(current, 3, Sub(tools) tools.setDeleteMark(LawPartType.HANG, LawRevPartArea.ALL)))))
        Assert.Equal({"제3조를 삭제한다."}, Sentences(Compare(current, Marked(current, 6, Sub(tools) tools.setDeleteMark(LawPartType.SINGLE_CONTENTS, LawRevPartArea.ALL)))))
        ' All the 호 of a 항 or an article taken out are its "각 호", deleted once; one of several is named.
        Assert.Equal({"제2조제2항 각 호를 삭제한다."}, Sentences(Compare(current, current.Where(Function(l, i) i <> 4 And i <> 5).ToArray())))
        Dim all As RevCoreData = Compare(current, current.Take(7).ToArray())
        Assert.Equal({"제3조 각 호를 삭제한다."}, Sentences(all))
        ' Each keeps its row in the table, beside that of its article.
        Assert.Equal(4, Rows(all).Count)
        Assert.Equal({"제3조제2호를 삭제한다."}, Sentences(Compare(current, current.Where(Function(l, i) i <> 8).ToArray())))
    End Sub

    <Fact>
    Public Sub ItemsDeletedTogetherStayOneSentenceAtTheNextRunOrWhenEachIsMarked()
        Dim current As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(관리) ① 도로는 국가가 관리한다.", "② 시장은 다음 각 호를 점검한다.", "1. 국도", "2. 지방도",
                                   "제3조(청소) 군수는 다음 각 호를 청소한다.", "1. 차도", "2. 인도", "3. 광장"}
        ' The 개정 pane after the first 실행, each 호 taken out standing as "N. 삭제", run again with a word changed.
        Dim afterRun As String() = current.Select(Function(l, i) If(i = 4 Or i = 5 Or i >= 7, l.Substring(0, 3) & "삭제", l)).ToArray()
        afterRun(1) = "제1조(목적) 이 법은 도로에 관하여 정한다."
        Assert.Equal({"제2조제2항 각 호를 삭제한다.", "제3조 각 호를 삭제한다."}, Sentences(Compare(current, afterRun)).Skip(1))
        ' 삭제 ▾ 호 on each of them; one of several is named.
        Dim eachMarked As String() = current
        For line As Integer = 7 To 9
            eachMarked = Marked(eachMarked, line, Sub(tools) tools.setDeleteMark(LawPartType.HO, LawRevPartArea.ALL))
        Next
        Assert.Equal({"제3조 각 호를 삭제한다."}, Sentences(Compare(current, eachMarked)))
        Assert.Equal({"제3조제2호를 삭제한다."}, Sentences(Compare(current, Marked(current, 8, Sub(tools) tools.setDeleteMark(LawPartType.HO, LawRevPartArea.ALL)))))
    End Sub

    <Fact>
    Public Sub AChangedTitleAndAChangeBeforeAProvisoAreWordedAndShownAsTheirPart()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(관리자의 의무) ① 관리자는 도로를 지킨다.", "② 관리자는 도로를 점검한다.", "제2조(보험가입) 관리자는 보험에 가입한다.", "제3조(위험) 위험이 있으면 알린다. 다만, 경미한 경우는 제외한다."},
            {"도로법", "제1조(관리자 등의 의무) ① 관리자는 도로를 지킨다.", "② 관리자는 도로를 점검한다.", "제2조(보험의 가입) 관리자는 보험에 가입한다.", "제3조(위험) 중대한 위험이 있으면 알린다. 다만, 경미한 경우는 제외한다."})

        ' The title of an article with 항 is the article's title, not a part beside its 항.
        Assert.Contains(Sentences(core), Function(s) s.StartsWith("제1조의 제목 중 "))
        ' A particle after a bracketed title follows its last syllable (입: 을, 으로).
        Assert.Contains("제2조의 제목 " & Quote("<R>(보험가입)</R>") & "을 " & Quote("<B>(보험의 가입)</B>") & "으로 한다.", Sentences(core))
        Assert.Contains("제3조 본문 중 " & Quote("<R>위험이</R>") & "를 " & Quote("<B>중대한 위험이</B>") & "로 한다.", Sentences(core))
        ' The row of a change in the 본문 holds the whole text, its 단서 with it.
        Assert.Contains(Rows(core), Function(r) r.StartsWith("제3조(위험) " & Under("위험이") & " 있으면 알린다. 다만, 경미한 경우는 제외한다. | 제3조(위험) " & Under("중대한 위험이")))
    End Sub

    <Fact>
    Public Sub AChangeInAParagraphBeforeItsItemsIsAChangeInThePartOutsideEachItem()
        ' The text of a 항 before its 호 is its "각 호 외의 부분", not a title; a change made there once is not made "각각".
        Dim current As String() = {"도로법", "제1조(점검) ① 시장은 다음 각 호를 점검한다.", "1. 포장", "2. 배수", "② 점검을 하려는 자는 다음 각 호를 지킨다.", "1. 안전", "2. 보고"}
        Dim core As RevCoreData = Compare(current, current.Select(Function(l) l.Replace("하려는", "원하는")).ToArray())
        Assert.Equal({"제1조제2항 각 호 외의 부분 중 " & Quote("<R>하려는</R>") & "을 " & Quote("<B>원하는</B>") & "으로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub AChangedPieceIsQuotedWithoutTheBracketWhosePairStandsOutsideIt()
        Dim core As RevCoreData = Compare(
            {"도로법", "제1조(관리자의 책무) 관리자는 도로를 지킨다.", "제2조(점검) ① 시장은 도로를 점검한다.", "② 군수는 도로를 청소한다.", "제3조(관리자의 보험) 관리자는 보험에 가입한다."},
            {"도로법", "제1조(관리자의 의무) 관리자는 도로를 지킨다.", "제2조(점검) ① 시장은 도로를 점검한다.", "② 군수는 도로를 청소한다.", "제3조(관리인의 보험) 관리자는 보험에 가입한다."})
        ' "책무)" and "(관리자의" are cut from "(관리자의 책무)" and "(관리자의 보험)"; a bracket with its pair in the piece stays ("(보험가입)", above).
        Assert.Equal({"제1조의 제목 중 " & Quote("<R>책무</R>") & "를 " & Quote("<B>의무</B>") & "로 한다.",
                      "제3조의 제목 중 " & Quote("<R>관리자의</R>") & "를 " & Quote("<B>관리인의</B>") & "로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub AParticleAfterAChangedPieceEndingInACommaFollowsItsLastSyllable()
        Dim core As RevCoreData = Compare({"도로법", "제1조(차량) 차량은 20대용, 30대용 및 40대용으로 나눈다."}, {"도로법", "제1조(차량) 차량은 25대용, 30대용 및 40대용으로 나눈다."})
        Assert.Equal({"제1조 중 " & Quote("<R>20대용,</R>") & "을 " & Quote("<B>25대용,</B>") & "으로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub AParticleAfterABracketGroupAndAColonFollowsTheSyllableBeforeTheBrackets()
        Dim core As RevCoreData = Compare({"도로법", "제1조(신청서) 신청서에는 희망 규모: 를 적는다."}, {"도로법", "제1조(신청서) 신청서에는 희망 규모(면적): 를 적는다."})
        Assert.Equal({"제1조 중 " & Quote("<R>규모:</R>") & "를 " & Quote("<B>규모(면적):</B>") & "로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub TheAmendedCellOfAnArticleWithTwoChangedPiecesDashesTheUnchangedTextToItsEnd()
        ' Each dashed run of the amended cell reaches the place of its text in the current cell; the last one is not dropped.
        Dim cells As String() = TableCells(Compare(
            {"도로법", "제1조(이용료) 운영자는 이용자에게 실비 범위의 이용료를 받을 수 있다. 이 경우 운영자는 이용료를 미리 게시하여야 한다."},
            {"도로법", "제1조(이용료) 운영자는 이용자에게 원가 범위의 이용료를 받을 수 있다. 이 경우 운영자는 이용료를 사전에 게시하여야 한다."}))
        Assert.Matches("^제1조\(이용료\) -+ 원가 -+\. -+ 사전에 -+\.$", cells.Last())
    End Sub

    <Fact>
    Public Sub TheAmendedCellUnderlinesAChangeEarlyInAProvisoOrALatterSentence()
        ' A split article's amended cell is built from its pieces: each change is marked in its own piece, wherever it stands there.
        Dim amended As Func(Of String(), String(), String) = Function(current, revised) Rows(Compare(current, revised)).Single().Split("|"c)(1).Trim()
        Assert.Equal("제6조(비용 지원) " & Dash("구청장은 관리인에게 관리비를 지원할 수 있다") & ". " & Dash("다만, 관리인이") & " " & Under("부정한 방법으로") & " " & Dash("지원을 받은 경우에는 이미 지원한 관리비를") & " " & Under("돌려받을") & " " & Dash("수 있다") & ".", amended(
            {"정원법", "제6조(비용 지원) 구청장은 관리인에게 관리비를 지원할 수 있다. 다만, 관리인이 거짓으로 지원을 받은 경우에는 이미 지원한 관리비를 회수할 수 있다."},
            {"정원법", "제6조(비용 지원) 구청장은 관리인에게 관리비를 지원할 수 있다. 다만, 관리인이 부정한 방법으로 지원을 받은 경우에는 이미 지원한 관리비를 돌려받을 수 있다."}))
        Assert.Equal("제7조(비용) " & Dash("구청장은 비용을 부담한다") & ". " & Dash("이 경우") & " " & Under("지원 금액과") & " " & Dash("방법은 구청장이 주민의 의견을 들어 정한다") & ".", amended(
            {"정원법", "제7조(비용) 구청장은 비용을 부담한다. 이 경우 금액과 방법은 구청장이 주민의 의견을 들어 정한다."},
            {"정원법", "제7조(비용) 구청장은 비용을 부담한다. 이 경우 지원 금액과 방법은 구청장이 주민의 의견을 들어 정한다."}))
        ' With a 본문의 후단, a 단서 and its 후단, a piece is marked with its own changes only.
        Assert.Equal("제10조(정의) 정원이란 꽃밭을 말한다. 이 경우 꽃밭은 공공 " & Under("화단을") & " 말한다. 다만, " & Under("사유지는") & " 제외한다. 이 경우 사유지는 개인 소유 땅을 말한다. | 제10조(정의) " &
                     Dash("정원이란 꽃밭을 말한다") & ". " & Dash("이 경우 꽃밭은 공공") & " " & Under("정원을") & " " & Dash("말한다") & ". " & Dash("다만,") & " " & Under("사유지와 농지는") & " " & Dash("제외한다") & ". " & Dash("이 경우 사유지는 개인 소유 땅을 말한다") & ".", Rows(Compare(
            {"정원법", "제10조(정의) 정원이란 꽃밭을 말한다. 이 경우 꽃밭은 공공 화단을 말한다. 다만, 사유지는 제외한다. 이 경우 사유지는 개인 소유 땅을 말한다."},
            {"정원법", "제10조(정의) 정원이란 꽃밭을 말한다. 이 경우 꽃밭은 공공 정원을 말한다. 다만, 사유지와 농지는 제외한다. 이 경우 사유지는 개인 소유 땅을 말한다."})).Single())
    End Sub

    <Fact>
    Public Sub EachCellOfASplitArticleUnderlinesOnlyTheWordsThatChanged()
        ' A change in the head (본문 before a 단서, 전단 before a 후단) is not marked again on a like word of a later piece.
        Assert.Equal("제6조(보조금) 구청장은 운영자에게 " & Under("보조금을") & " 지원할 수 있다. 이 경우 지원 " & Under("한도는") & " 예산의 범위로 한다. 다만, " & Under("부정한") & " 수단으로 보조금을 받은 경우에는 이를 돌려받는다. | 제6조(보조금) " &
                     Dash("구청장은 운영자에게") & " " & Under("지원금을") & " " & Dash("지원할 수 있다") & ". " & Dash("이 경우 지원") & " " & Under("상한은") & " " & Dash("예산의 범위로 한다") & ". " & Dash("다만,") & " " & Under("거짓이나 부정한") & " " & Dash("수단으로 보조금을 받은 경우에는 이를 돌려받는다") & ".", Rows(Compare(
            {"텃밭법", "제6조(보조금) 구청장은 운영자에게 보조금을 지원할 수 있다. 이 경우 지원 한도는 예산의 범위로 한다. 다만, 부정한 수단으로 보조금을 받은 경우에는 이를 돌려받는다."},
            {"텃밭법", "제6조(보조금) 구청장은 운영자에게 지원금을 지원할 수 있다. 이 경우 지원 상한은 예산의 범위로 한다. 다만, 거짓이나 부정한 수단으로 보조금을 받은 경우에는 이를 돌려받는다."})).Single())
        Assert.EndsWith(Dash("이 경우") & " " & Under("지원 금액과") & " " & Dash("경비를 받는 방법은 구청장이 정한다") & ".", Rows(Compare(
            {"텃밭법", "제7조(비용) 구청장은 비용을 부담한다. 이 경우 금액과 경비를 받는 방법은 구청장이 정한다."},
            {"텃밭법", "제7조(비용) 구청장은 경비를 부담한다. 이 경우 지원 금액과 경비를 받는 방법은 구청장이 정한다."})).Single())
    End Sub

    <Fact>
    Public Sub AWordChangedInTheMainTextAndTheProvisoOfAParagraphIsNamedInTheParagraphBesideOtherParts()
        ' In a sentence of several parts a 항 changed in its 본문 and its 단서 is named whole, as it is alone; one changed in its 단서 alone, as its 단서.
        Dim current As String() = {"공유부엌법", "제5조(관리) ① 운영자는 위생 수칙을 지킨다.", "② 위생 점검은 매월 한다. 다만, 위생 사고가 나면 위생 담당자가 한다."}
        Dim changed = Function(main As String) Sentences(Compare(current, {current(0), current(1).Replace("위생", "보건"), main & " 다만, 보건 사고가 나면 보건 담당자가 한다."}))
        Assert.Equal({"제5조제1항 및 제2항 중 " & Quote("<R>위생</R>") & "을 각각 " & Quote("<B>보건</B>") & "으로 한다."}, changed("② 보건 점검은 매월 한다."))
        Assert.Equal({"제5조제1항 및 제2항 단서 중 " & Quote("<R>위생</R>") & "을 각각 " & Quote("<B>보건</B>") & "으로 한다."}, changed("② 위생 점검은 매월 한다."))
    End Sub

    <Fact>
    Public Sub AProvisoOrALatterSentenceDeletedBesideAChangedWordIsMarkedInTheRowOfTheChange()
        ' As it is alone, in the one row of its 항 or 조, the changed word of the 본문 underlined beside it.
        Dim paragraph As RevCoreData = Compare(
            {"해변법", "제5조(근무) ① 요원은 해변을 지킨다.", "② 요원은 교대한다.", "③ 요원은 하루 8시간 근무한다. 다만, 성수기에는 연장할 수 있다."},
            {"해변법", "제5조(근무) ① 요원은 해변을 지킨다.", "② 요원은 교대한다.", "③ 요원은 하루 7시간 근무한다."})
        Assert.Equal({"제5조제3항 단서를 삭제한다.", "제5조제3항 중 " & Quote("<R>8시간 근무한다</R>") & "를 " & Quote("<B>7시간 근무한다</B>") & "로 한다."}, Sentences(paragraph))
        Assert.Equal({"제5조(근무) ③ 요원은 하루 " & Under("8시간 근무한다") & ". " & Under("다만, 성수기에는 연장할 수 있다.") & " | 제5조(근무) ③ " &
                      Dash("요원은 하루") & " " & Under("7시간 근무한다") & ". " & Under("<단서 삭제>")}, Rows(paragraph))
        Assert.Equal({"제4조(보고) 관리자는 " & Under("매월 보고한다") & ". " & Under("이 경우 서면으로 한다.") & " | 제4조(보고) " &
                      Dash("관리자는") & " " & Under("매주 보고한다") & ". " & Under("<후단 삭제>")}, Rows(Compare(
            {"해변법", "제4조(보고) 관리자는 매월 보고한다. 이 경우 서면으로 한다."},
            {"해변법", "제4조(보고) 관리자는 매주 보고한다."})))
    End Sub

    <Fact>
    Public Sub ALatterSentenceOfTheMainTextDeletedBeforeAProvisoHasItsRowWithTheDeletionMarked()
        Dim core As RevCoreData = Compare(
            {"산악법", "제9조(야간 구조) ① 대원은 야간에 구조한다. 이 경우 조명을 켠다. 다만, 기상이 나쁘면 중지한다.", "② 대장은 보고한다."},
            {"산악법", "제9조(야간 구조) ① 대원은 야간에 구조한다. 다만, 기상이 나쁘면 중지한다.", "② 대장은 보고한다."})
        Assert.Equal({"제9조제1항 본문의 후단을 삭제한다."}, Sentences(core))
        Dim row As String = Rows(core).Single()
        Assert.StartsWith("제9조(야간 구조) ① 대원은 야간에 구조한다. " & Under("이 경우 조명을 켠다.") & " 다만, 기상이 나쁘면 중지한다. | 제9조(야간 구조) ① " &
                          Dash("대원은 야간에 구조한다") & ". " & Under("<후단 삭제>"), row)
        Assert.EndsWith(Dash("다만, 기상이 나쁘면 중지한다") & ".", row)
    End Sub

    <Fact>
    Public Sub AChangedLastWordIsShownWithItsPeriodAndNoDashesAfterIt()
        ' The period after a changed last word is not text left "as 현행": the amended cell gives it, not a run of dashes.
        Dim core As RevCoreData = Compare(
            {"수영장법", "제8조(요금) ① 이용자는 요금을 낸다.", "② 요금은 조례로 정한다."},
            {"수영장법", "제8조(요금) ① 이용자는 요금을 납부한다.", "② 요금은 조례로 정한다."})
        Assert.Equal({"제8조(요금) ① 이용자는 요금을 " & Under("낸다") & ". | 제8조(요금) ① " & Dash("이용자는 요금을") & " " & Under("납부한다") & "."}, Rows(core))
        Assert.Matches("^제8조\(요금\) ① -+ 납부한다\.$", TableCells(core).Last())
    End Sub

    <Fact>
    Public Sub ALatterSentenceOfTheMainTextDeletedBeforeAProvisoBesideAChangedWordIsMarkedInTheOneRowOfTheChange()
        ' In an article with no 항 and in a 항, as a deleted 단서 is: the changed word of the 본문 and the mark, in one row.
        For Each head As String In {"제3조(주간 구조) ", "제3조(주간 구조) ① "}
            Dim core As RevCoreData = Compare(
                {"산악법", head & "대원은 주간에 구조한다. 이 경우 깃발을 든다. 다만, 기상이 나쁘면 중지한다.", "제4조(보고) 대장은 보고한다."},
                {"산악법", head & "대원은 낮에 구조한다. 다만, 기상이 나쁘면 중지한다.", "제4조(보고) 대장은 보고한다."})
            Assert.Contains(Dash("대원은") & " " & Under("낮에") & " " & Dash("구조한다") & ". " & Under("<후단 삭제>"), Rows(core).Single())
        Next
    End Sub

    <Fact>
    Public Sub AWordChangedInTheLatterSentenceOfTheMainTextBesideADeletedProvisoIsStated()
        ' With its 단서 deleted, the 본문's 후단 ends its 항: it is still the 본문 후단 of the current text, its words compared.
        Dim current As String() = {"산악법", "제3조(주간 구조) ① 대원은 주간에 구조한다. 이 경우 깃발을 든다. 다만, 기상이 나쁘면 중지한다.", "② 대장은 보고한다."}
        Dim deleted As String = current(1).Replace(" 다만, 기상이 나쁘면 중지한다.", "")
        Assert.DoesNotContain(Under("든다"), Rows(Compare(current, {current(0), deleted, current(2)})).Single())
        Assert.Equal({"제3조제1항 단서를 삭제한다.", "제3조제1항 본문의 후단 중 " & Quote("<R>깃발을 든다</R>") & "를 " & Quote("<B>붉은 깃발을 든다</B>") & "로 한다."},
                     Sentences(Compare(current, {current(0), deleted.Replace("깃발을", "붉은 깃발을"), current(2)})))
    End Sub

    <Fact>
    Public Sub ARangeResetWiderThanTheChangedWordIsQuotedFromItsStart()
        ' 자구재설정 on "공원 운영자는".
        Dim current As String() = {"공원법", "제1조(목적) 이 법은 공원에 관하여 규정한다.", "제2조(수수료) 공원 관리자는 수수료를 받을 수 있다."}
        Dim core As RevCoreData = CompareWithARangeReset(current, {current(0), current(1), current(2).Replace("관리자는", "운영자는")}, 2, 9, 16)
        ' The quotes open with the range, not with the changed word alone.
        Assert.StartsWith("제2조 중 " & ChrW(&H201C) & "<R>공원 관리자는", Sentences(core).Single())
        Assert.Contains(ChrW(&H201C) & "<B>공원 운영자는", Sentences(core).Single())
    End Sub

    <Fact>
    Public Sub ARangeResetIsQuotedToItsEndAndNoWordFurther()
        ' 자구재설정 on "매년 2회": the quotes close with the range, not with the word after it.
        Dim current As String() = {"시험법", "제1조(목적) 이 법은 시험에 관하여 규정한다.", "제3조(시험의 실시) ① 시험은 매년 1회 이상 실시한다.", "② 시험의 방법은 필기시험으로 한다."}
        Dim core As RevCoreData = CompareWithARangeReset(current, current.Select(Function(l) l.Replace("1회", "2회")).ToArray(), 2, 18, 23)
        Assert.Equal({"제3조제1항 중 " & Quote("<R>매년 1회</R>") & "를 " & Quote("<B>매년 2회</B>") & "로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub ARangeResetInANumberedParagraphOnItsOwnLineIsQuotedFromItsStartAndNoWordBefore()
        ' 자구재설정 on "활동 결과 보고서를" in ② on its own line (indented as PC에서 불러오기 puts it): not "매년" before it.
        Dim current As String() = {"위원회법", "제1조(목적) 이 법은 위원회에 관하여 규정한다.", "제2조(위원회) ① 위원회를 둔다.", "  ② 위원회는 매년 활동 보고서를 군수에게 낸다."}
        Dim core As RevCoreData = CompareWithARangeReset(current, current.Select(Function(l) l.Replace("활동 보고서를", "활동 결과 보고서를")).ToArray(), 3, 12, 22)
        Assert.Equal({"제2조제2항 중 " & Quote("<R>활동 보고서를</R>") & "을 " & Quote("<B>활동 결과 보고서를</B>") & "로 한다."}, Sentences(core))
    End Sub

    <Fact>
    Public Sub ARangeResetInANumberedParagraphIsFoundByItsArticleAndParagraphAfterLinesAreAddedAboveIt()
        ' 자구재설정 in ② of 제2조, then an article put in above it: the range is found by 제2조제2항, not by its old line.
        Dim current As String() = {"공원법", "제1조(목적) 이 법은 공원에 관하여 규정한다.", "제2조(수수료) ① 공원 관리자는 수수료를 받을 수 있다.", "② 수수료는 조례로 정한다."}
        Dim law As New LawEditor.Biz.Structure.View.LawViewMainLawData()
        Dim core As New RevCoreData()
        core.m_view_type = LawViewType.BODY
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(HwpData(current))
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, current).Replace("조례로", "규칙으로"))
            editor.UtilHwp.SelectText(3, 2, 3, 11)
            Call New LawViewMainUtilRangeChange(law).SetRangeChange(LawViewType.BY_CTXT, editor, False)
            editor.UtilHwp.SetPos(0, 2, 0)
            editor.UtilHwp.InsertText("제1조의2(정의) 공원이란 공공의 정원을 말한다." & vbCrLf)
            core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(editor.UtilHwp.GetData())
        End Using
        Assert.True(New LawViewMainUtilRangeChange(law).mapPartToIntent(core.m_body_ctxt_data.ModifiedPart.PartLawList, law.LawViewUserIntent.Single()))
        Call New RevisionAnalyzer().analyzeDiff(core)
        Assert.Contains(Sentences(core), Function(sentence) sentence.Contains(ChrW(&H201C) & "<B>수수료는 규칙으로"))
    End Sub

    <Fact>
    Public Sub ARangeResetInAnArticleOfAFormerAddendumIsFoundInThatAddendum()
        ' 자구재설정 in 제2조 of 부칙 <제1234호>, as ForwardManager maps it: the 부칙 by its number, then 제2조 in it.
        Dim addendum As String() = {"부칙 <제1234호, 2020. 1. 1.>", "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조(경과조치) 이 법 시행 당시 조성된 수목원은 등록된 것으로 본다."}
        Dim law As New LawEditor.Biz.Structure.View.LawViewMainLawData()
        Dim core As New RevCoreData()
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, addendum).Replace("조성된", "설치된"))
            editor.UtilHwp.SelectText(2, 17, 2, 28)
            Call New LawViewMainUtilRangeChange(law).SetRangeChange(LawViewType.BY_AD, editor, False)
            core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.AD, False).toObject(HwpData(addendum), editor.UtilHwp.GetData())
        End Using
        Dim intent As LawViewUserIntent = law.LawViewUserIntent.Single()
        Assert.True(New LawViewMainUtilRangeChange(law).mapPartToIntent(core.m_ad_docs.Single(Function(ad) ad.m_pub_no = intent.pIndexDescList(0)).RevLawPartList, intent))
    End Sub

    <Fact>
    Public Sub ARangeResetOverAnEarlierRangeOfItsLineReplacesItAndStaysUnderlinedAfterTheRun()
        ' 자구재설정 on "각 호의 업무를", then on "업무를 한다" in the same ②: the second replaces the first, so the run
        ' (ForwardManager's mapping, the comparison, BODYProcess's redraw) quotes it and keeps it underlined.
        Dim current As String() = {"회의법", "제1조(목적) 이 법은 위원회에 관하여 규정한다.", "제2조(위원회) ① 위원회를 둔다.", "② 위원회는 다음 각 호의 일을 한다.", "1. 예산 심의"}
        Dim law As New LawEditor.Biz.Structure.View.LawViewMainLawData()
        Dim core As New RevCoreData()
        core.m_view_type = LawViewType.BODY
        core.getDocumentParser(LawWorkDetType.OriginalJoMun, LawViewType.BODY, False).toObject(HwpData(current))
        Dim amended As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, current).Replace("일을", "업무를"))
            editor.UtilHwp.SelectText(3, 10, 3, 18)
            Call New LawViewMainUtilRangeChange(law).SetRangeChange(LawViewType.BY_CTXT, editor, False)
            editor.UtilHwp.SelectText(3, 15, 3, 21)
            Call New LawViewMainUtilRangeChange(law).SetRangeChange(LawViewType.BY_CTXT, editor, False)
            amended = editor.UtilHwp.GetData()
        End Using
        core.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.BODY, False).toObject(amended)
        For Each intent As LawViewUserIntent In law.LawViewUserIntent.AsEnumerable().Reverse().ToList()
            Call New LawViewMainUtilRangeChange(law).mapPartToIntent(core.m_body_ctxt_data.ModifiedPart.PartLawList, intent)
        Next
        Call New RevisionAnalyzer().analyzeDiff(core)
        Assert.Equal({"제2조제2항 각 호 외의 부분 중 " & Quote("<R>일을 한다</R>") & "를 " & Quote("<B>업무를 한다</B>") & "로 한다."}, Sentences(core))
        StyleLawBodyImpl.redrawAllIntent(amended, law.LawViewUserIntent)
        Using editor As New LEHwpEdit
            editor.UtilHwp.SetData(amended, False)
            editor.UtilHwp.SelectText(3, 15, 3, 21)
            Assert.Equal(1, CInt(editor.AxHwpCtrl1.CharShape.Item("UnderlineType")))
            editor.UtilHwp.SelectText(3, 10, 3, 14)
            Assert.Equal(0, CInt(editor.AxHwpCtrl1.CharShape.Item("UnderlineType")))
        End Using
    End Sub

    <Fact>
    Public Sub ArticlesAddedSideBySideAreAddedInOneSentence()
        ' Each new article's copy in the current text (DiffUtils.insert) takes its partner's 신설 (copyDiffPropsTo), so the
        ' group that takes the second with the first does not take both again from the second.
        Dim core As RevCoreData = Compare({"도로법", "제4조(관리) 도로는 국가가 관리한다.", "제5조(비용) 비용은 국가가 부담한다."},
            {"도로법", "제4조(관리) 도로는 국가가 관리한다.", "제4조의2(점검) 시장은 도로를 점검한다.", "제4조의3(청소) 군수는 도로를 청소한다.", "제5조(비용) 비용은 국가가 부담한다."})
        Assert.Equal({"제4조의2 및 제4조의3을 각각 다음과 같이 신설한다."}, Sentences(core))
        Assert.Matches("^제4조의2 및 제4조의3을 각각 다음과 같이 신설한다\.\n제4조의2\(점검\)\n\s*시장은 도로를 점검한다\.\n제4조의3\(청소\)\n\s*군수는 도로를 청소한다\.$", Written(core).Trim())
    End Sub

    <Fact>
    Public Sub AnArticleDeletedBeforeAndGivenTextAgainIsAddedAnew()
        Dim core As RevCoreData = Compare({"도로법", "제2조(관리) 도로는 국가가 관리한다.", "제3조 삭제 <2020. 1. 1.>", "제4조 삭제 <2020. 1. 1.>"},
            {"도로법", "제2조(관리) 도로는 국가가 관리한다.", "제3조(점검) 시장은 도로를 점검한다.", "제4조 삭제 <2020. 1. 1.>"})
        ' An article left as "삭제" on both sides has no sentence.
        Assert.Equal({"제3조를 다음과 같이 신설한다."}, Sentences(core))
        Assert.Matches("^제3조를 다음과 같이 신설한다\.\n제3조\(점검\)\n\s*시장은 도로를 점검한다\.$", Written(core).Trim())
    End Sub

    <Fact>
    Public Sub AChapterHeadingMadeASectionHeadingIsDeletedAndTheNewHeadingAdded()
        ' A 편, 장, 절 or 관 heading is paired only with one of its kind and number (HierarchicalTreeConnector.setPJJGMovement):
        ' 제2장 made 제1절 is not moved into 제1장 as its 제1절.
        Dim core As RevCoreData = Compare({"도로법", "제1장 총칙", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2장 운영", "제2조(관리) 도로는 국가가 관리한다."},
            {"도로법", "제1장 총칙", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제1절 운영", "제2조(관리) 도로는 국가가 관리한다."})
        Assert.Equal({"제2조 앞의 " & Quote("<R>제2장 운영</R>") & "을 삭제한다.", "제2조 앞에 절 번호 및 제목을 다음과 같이 신설한다."}, Sentences(core))
        Assert.Matches("절 번호 및 제목을 다음과 같이 신설한다\.\n\s*제1절 운영$", Written(core).Trim())
        Assert.Contains(Rows(core), Function(r) r.StartsWith(Under("제2장 운영")) And r.EndsWith(Under("<삭  제>")))
        Assert.Contains(Rows(core), Function(r) r.Contains(Under("<신  설>")) And r.EndsWith(Under("제1절 운영")))
    End Sub
End Class
