Imports LawEditor.Util.Analyzer

''' <summary>
''' 업데이트 on the PG work, as the main window's RevExec hands it to LawFileAnalyzerPG: the 개정문 of
''' the gazette is applied to the current text, and the 공포 pane gets the revised text: a word change
''' in a 항 and in an article without ①, a 호 deleted (its number stays, with 삭제), a 항 added, a 단서 added after
''' its sentence; the changes of one command that joins them with "하고," each, a 항 added there to "같은 조" too;
''' a new article after the deleted one before it.
''' </summary>
Public Class PGUpdateTests

    Private Shared Function Q(ByVal word As String) As String
        Return ChrW(&H201C) & word & ChrW(&H201D)
    End Function

    ''' <summary>
    ''' The 공포 text after 업데이트 of a gazette of the given paragraphs on a law of the given
    ''' paragraphs; law gets the work's data.
    ''' </summary>
    Friend Shared Function UpdatedText(ByVal lawParas() As String, ByVal gazetteParas() As String, Optional ByRef law As LawViewMainLawData = Nothing) As String
        ' The program's start makes its tmp folder before any analysis runs (022 Program.LawStartFolderInit).
        System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\tmp")
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        law = list.LawViewMainLawDataList
        law.LawRevType = LawRevType.PARTREVISION
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도서관법", "도서관법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim body As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData()
        body.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = HwpDoc.Data(lawParas)
        body.LawViewHwpDataRevisionCommand.HwpData = HwpDoc.Data(gazetteParas)
        ' 업데이트 styles the current text first, as the main window asks before it (frmMain.RevExec).
        Dim styler As New LawEditor.Biz.Structure.StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, list, OutDocumentType.PromulgationStyle, False)
        If Not styler.hasStyled Then styler.onStyle()

        ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, law, LawViewType.BF, LawWorkDetType.HwpPromulgation).AnalyzerExec()

        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Return edit.UtilHwp.GetText()
        End Using
    End Function

    <Fact>
    Public Sub UpdateWritesTheRevisedArticleIntoThePromulgatedText()
        Dim law As LawViewMainLawData = Nothing
        Dim text As String = UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                          "제2조(보관) ① 도서관의 장은 이용자 정보를 3년 동안 보관할 수 있다.", "② 보관 기간이 지난 정보는 파기한다.",
                                          "제3조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. " & Q("도서관") & "이란 도서관을 말한다.", "2. " & Q("자료") & "란 책을 말한다.",
                                          "제4조(제공) 도서관의 장은 이용자 정보를 제3자에게 제공하여서는 아니 된다."},
                                         {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                          "제2조제1항 중 " & Q("3년") & "을 " & Q("2년") & "으로 한다.",
                                          "제3조제2호를 삭제한다.",
                                          "제4조 중 " & Q("제3자에게") & "를 " & Q("다른 사람에게") & "로 한다.",
                                          "제2조에 제3항을 다음과 같이 신설한다.", "③ 보관 방법은 대통령령으로 정한다.",
                                          "제4조에 단서를 다음과 같이 신설한다.", "다만, 본인이 동의한 경우에는 그러하지 아니하다."}, law)

        ' The check after it (PGRevision) finds each command again in the new text, the deleted 호 too: no row of a command
        ' not carried out ("공포문서 내용이 제대로 반영되었는지 확인하세요").
        For Each row As System.Data.DataRow In law.LawViewLawDataList.DataTable(LawViewDataListType.ErrorPopList).Rows
            Assert.DoesNotContain("공포문서 내용이", CStr(row.Item(4)))
        Next

        Assert.Contains("① 도서관의 장은 이용자 정보를 2년 동안 보관할 수 있다.", text)
        Assert.Contains("제4조(제공) 도서관의 장은 이용자 정보를 다른 사람에게 제공하여서는", text)
        Assert.Matches("도서관을 말한다\.\s+2\. 삭제\s+제4조", text)
        Assert.Matches("② 보관 기간이 지난 정보는 파기한다\.\s+③ 보관 방법은 대통령령으로 정한다\.", text)
        Assert.Matches("제공하여서는 아니 된다\. 다만, 본인이 동의한 경우에는 그러하지 아니하다\.", text)
    End Sub

    <Fact>
    Public Sub UpdateAppliesEveryChangeOfACommandJoinedByHago()
        Dim text As String = UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                          "제2조(운영) 도서관은 오전 7시부터 오후 9시까지 연다."},
                                         {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                          "제2조 중 " & Q("오전 7시부터") & "를 " & Q("오전 6시부터") & "로 하고, " & Q("오후 9시까지") & "를 " & Q("오후 10시까지") & "로 한다."})
        Assert.Contains("도서관은 오전 6시부터 오후 10시까지 연다.", text)
    End Sub

    <Fact>
    Public Sub UpdateAddsAHangToTheSameArticleAfterHago()
        Dim text As String = UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                          "제2조(운영) ① 도서관은 오전 7시부터 연다.", "② 휴관일은 월요일로 한다.",
                                          "제3조(보관) ① 도서관의 장은 자료를 보관한다.", "② 보관 기간은 3년으로 한다.", "③ 보관 방법은 대통령령으로 정한다."},
                                         {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                          "제2조제1항 중 " & Q("오전 7시부터") & "를 " & Q("오전 6시부터") & "로 하고, 같은 조에 제3항을 다음과 같이 신설한다.",
                                          "③ 운영 시간은 조례로 정한다."})
        Assert.Matches("도서관은 오전 6시부터 연다\.\s+② 휴관일은 월요일로 한다\.\s+③ 운영 시간은 조례로 정한다\.\s+제3조", text)
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(text, "보관 방법은").Count)
    End Sub

    <Fact>
    Public Sub UpdatePutsANewArticleAfterTheDeletedOneBeforeIt()
        Dim text As String = UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                          "제2조(신고) 이용자는 장관에게 신고할 수 있다."},
                                         {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                          "제2조를 삭제한다.",
                                          "제3조를 다음과 같이 신설한다.", "제3조(과태료) 제1조를 위반한 자에게는 과태료를 부과한다."})
        Assert.Matches("규정한다\.\s+제2조 삭제\s+제3조\(과태료\)", text)
    End Sub

    <Fact>
    Public Sub AParagraphGivenAnewIsMarkedInRed()
        ' "다음과 같이 한다." of a 항: its new text in blue, and its label <전문개정> after it in red.
        Dim law As LawViewMainLawData = Nothing
        UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                     "제2조(보관) ① 도서관의 장은 이용자 정보를 3년 동안 보관할 수 있다.", "② 보관 기간이 지난 정보는 파기한다."},
                    {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                     "제2조제1항을 다음과 같이 한다.", "① 도서관의 장은 이용자 정보를 2년 동안 보관한다."}, law)
        Dim paragraph As HwpDoc.Paragraph = HwpDoc.Colours(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Single(Function(p) p.Text.Contains("2년"))
        Assert.Equal("<전문개정>", paragraph.Coloured(RGB(255, 0, 0)).Trim())
    End Sub

End Class
