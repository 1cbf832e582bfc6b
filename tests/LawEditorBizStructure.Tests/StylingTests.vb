''' <summary>
''' Styling (스타일링) on the HWP stand-in: the style factory types the lines of a law and gives each
''' the style and indent of its part.
''' </summary>
Public Class StylingTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ArticleParagraphAndItemLinesGetTheirStylesAndIndents()
        Dim factory As New StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, Nothing, OutDocumentType.BODY, False)
        Using editor As New LEHwpEdit
            For Each line As String In {Jo1, "① 이 법에서 쓰는 용어의 뜻은 다음과 같다.", Ho1}
                factory.addContents(editor, line)
            Next

            Dim styles As New List(Of String)
            Dim texts As New List(Of String)
            For para As Integer = 0 To 2
                editor.UtilHwp.SetPos(0, para, 0)
                styles.Add(editor.UtilHwp.GetStyleHwpCtrl())
                texts.Add(editor.UtilHwp.GetParaText(0, para).TrimEnd())
            Next
            ' Styles 4, 6 and 7 are the 조, 항 and 호 styles of the templates.
            Assert.Equal({"4", "6", "7"}, styles)
            Assert.Equal({Jo1, " ① 이 법에서 쓰는 용어의 뜻은 다음과 같다.", "  " & Ho1}, texts)
        End Using
    End Sub

    <Fact>
    Public Sub ACommentIsWrittenOnItsOwnLineBelowTheText()
        Dim factory As New StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, New View.LawViewMainList With {.LawMainDataType = LawMainDataWorkType.SUPP}, OutDocumentType.BODY, False)
        Using editor As New LEHwpEdit
            factory.addContents(editor, Jo1)
            factory.addContents(editor, "※ 도로의 범위는 대통령령으로 정한다.", ContextStyleType.COMMENT)
            Assert.Equal({Jo1, "※ 도로의 범위는 대통령령으로 정한다."}, {editor.UtilHwp.GetParaText(0, 0).Trim(), editor.UtilHwp.GetParaText(0, 1).Trim()})
        End Using
    End Sub

    <Fact>
    Public Sub StylingTheBodyPutsAnArticleNumberWrittenOutOfFormIntoItsStandardForm()
        ' 스타일링 of the body (updateStyleAll) checks the article numbers first and, when the drafter answers yes, writes them in form.
        Dim list As New View.LawViewMainList
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(Title, Title)
        Dim body As View.LawViewMainLawDataSub = list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
        body.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = HwpData(Jo1, "제2 조(정의) 이 법에서 쓰는 용어의 뜻은 대통령령으로 정한다.")
        body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = HwpData(Jo1)
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                        If form.Modal AndAlso form.Visible Then form.DialogResult = Windows.Forms.DialogResult.Yes
                    Next
                End Sub
            timer.Start()
            Call New StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, list, OutDocumentType.BODY, False).checkIndexDescError()
        End Using
        Assert.Contains("제2조(정의)", UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
    End Sub

    <Fact>
    Public Sub EveryJoinedArticleOfTheEarlierAddendaIsSplitIntoItsOwnLine()
        ' 분석 of a gazette or plan (022 PlanDocumentParser) rebuilds the law's earlier 부칙, read from the server, with the split option on.
        Dim rebuilt As String = New StyleLawADImpl(Nothing, LawViewType.AD, LawWorkDetType.ORIGINAL, OutDocumentType.LIKEHWP, False).rebuildADHwpData(
            HwpData("부칙", "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조ㆍ제3조 생략", "제4조(경과조치) 종전의 도로는 이 법에 따른 도로로 본다.", "제5조ㆍ제6조 생략"), LawWorkDetType.ORIGINAL, "", True)
        Assert.Equal({"제2조 생략", "제3조 생략", "제4조(경과조치) 종전의 도로는 이 법에 따른 도로로 본다.", "제5조 생략", "제6조 생략"},
                     UtilHwpCtrl.getHwpText(rebuilt).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(2).Select(Function(l) l.Trim()))
    End Sub

    <Fact>
    Public Sub TheEarlierAddendaKeepNoLineOfAnotherLawsAmendment()
        ' The same rebuild drops the amendment text of another law under its "(다른 법률의 개정)" heading, to the last line.
        Dim rebuilt As String = New StyleLawADImpl(Nothing, LawViewType.AD, LawWorkDetType.ORIGINAL, OutDocumentType.LIKEHWP, False).rebuildADHwpData(
            HwpData("부칙", "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조(다른 법률의 개정) ① 도로교통법 일부를 다음과 같이 개정한다.",
                    "제5조 중 ""도로""를 ""길""로 한다.", "② 교통법 일부를 다음과 같이 개정한다."), LawWorkDetType.ORIGINAL, "", True)
        Assert.Equal({"부칙", "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조(다른 법률의 개정) 생략"},
                     UtilHwpCtrl.getHwpText(rebuilt).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).Where(Function(l) l.Length > 0))
    End Sub

End Class
