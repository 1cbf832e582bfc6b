''' <summary>
''' Finding and selecting an article in an HWP document (HwpPositionController), as the program
''' does when it deletes or copies an article by its number.
''' </summary>
Public Class PositionTests

    <Fact>
    Public Sub ArticleFoundByItsNumberIsSelectedThroughItsParagraphs()
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(목적) 이 법은 도로에 관한 사항을 정한다.",
                                                        "제2조(정의) 이 법에서 쓰는 용어의 뜻은 다음과 같다.",
                                                        "1. 도로란 사람과 차가 다니는 길을 말한다.",
                                                        "제3조(적용) 이 법은 모든 도로에 적용한다."}))
            hwp.UtilHwp.MoveToEnd()
            Assert.True(HwpPositionController.movePosToIndex(hwp, "제2조", True, False))
            Assert.Equal(1, hwp.UtilHwp.GetPara())
            HwpPositionController.blockCurrentIndex(hwp)
            Dim selected As String = hwp.UtilHwp.GetText(True)
            Assert.Contains("1. 도로란", selected)
            Assert.DoesNotContain("제3조", selected)
            Assert.False(HwpPositionController.movePosToIndex(hwp, "제20조"))
        End Using
    End Sub

    Private Shared Function ThreeArticles() As LEHwpEdit
        Dim hwp As New LEHwpEdit
        hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(목적) 목적을 정한다.", "제2조(정의) 뜻을 정한다.", "제3조(적용) 범위를 정한다."}))
        hwp.UtilHwp.SetPos(0, 0, 3)
        Return hwp
    End Function

    Private Shared Function Lines(ByVal hwp As LEHwpEdit) As String()
        Return hwp.UtilHwp.GetText(False).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
    End Function

    <Fact>
    Public Sub MovedArticleTakesItsNewPlaceAndNumberWithTheMoveMark()
        Using hwp As LEHwpEdit = ThreeArticles()
            Dim tool As New HwpPositionController(hwp, Nothing)
            Dim curNo, curSubNo As Integer
            Assert.Equal("", tool.checkToMove(LawPartType.JO, curNo, curSubNo))
            Assert.Equal(1, curNo)
            tool.setMove(LawPartType.JO, 4, 0)
            Assert.Equal({"제2조(정의) 뜻을 정한다.", "제3조(적용) 범위를 정한다.", "제4조(목적) 목적을 정한다.", "[종전의 제1조에서 이동]"}, Lines(hwp))
        End Using
    End Sub

    <Fact>
    Public Sub ExchangedArticlesTakeEachOthersPlaceAndNumber()
        Using hwp As LEHwpEdit = ThreeArticles()
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.SetMoveExchange(LawPartType.JO, 3, 0)
            Assert.Equal({"제1조(적용) 범위를 정한다.", "[종전의 제3조에서 이동]", "제2조(정의) 뜻을 정한다.", "제3조(목적) 목적을 정한다.", "[종전의 제1조에서 이동]"}, Lines(hwp))
        End Using
    End Sub

    <Fact>
    Public Sub APartMovedBeforeKeepsItsOwnMarkWhenItIsExchanged()
        ' 조문이동 of 제1조 (①) to 4, then 맞교환 of 제2조 (③), which carries no move, with that 4: the moved part keeps the
        ' mark of its number in the current law alone (it was given "종전의 제4조(제4항)에서 이동" beside it).
        Using hwp As LEHwpEdit = ThreeArticles()
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.setMove(LawPartType.JO, 4, 0)
            hwp.UtilHwp.SetPos(0, 0, 3)
            tool.SetMoveExchange(LawPartType.JO, 4, 0)
            Assert.Equal({"제2조(목적) 목적을 정한다.", "[종전의 제1조에서 이동]", "제3조(적용) 범위를 정한다.", "제4조(정의) 뜻을 정한다.", "[종전의 제2조에서 이동]"}, Lines(hwp))
        End Using
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(관리) ① 국가가 관리한다.", "  ② 시장이 점검한다.", "  ③ 군수가 청소한다."}))
            hwp.UtilHwp.SetPos(0, 0, 10)
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.setMove(LawPartType.HA, 4, 0)
            hwp.UtilHwp.SetPos(0, 2, 3)
            Dim curNo, curSubNo As Integer
            Assert.Equal("", tool.checkToMove(LawPartType.HA, curNo, curSubNo))
            tool.SetMoveExchange(LawPartType.HA, 4, 0)
            Assert.Equal({"제1조(관리)", "② 시장이 점검한다.", "③ 국가가 관리한다.  <종전의 제1항에서 이동>", "④ 군수가 청소한다.  <종전의 제3항에서 이동>"}, Lines(hwp))
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstParagraphOnItsArticlesLineMovesAndExchangesLikeAnyOther()
        ' The caret past the article line's ① takes 제1항 (frmMain.updateToForceMove).
        Using hwp As New LEHwpEdit
            ' The PC load begins a 항's or 호's own line with a blank.
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(목적) 목적을 정한다.", "제2조(관리) ① 국가가 관리한다.", " 1. 국도", " ② 시장이 점검한다.",
                                                        " ③ 군수가 청소한다.", "제3조(적용) 범위를 정한다."}))
            hwp.UtilHwp.SetPos(0, 1, 10)
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.SetMoveExchange(LawPartType.HA, 2, 0)
            Assert.Equal({"제1조(목적) 목적을 정한다.", "제2조(관리) ① 시장이 점검한다.  <종전의 제2항에서 이동>", "② 국가가 관리한다.  <종전의 제1항에서 이동>", "1. 국도",
                          "③ 군수가 청소한다.", "제3조(적용) 범위를 정한다."}, Lines(hwp))
            ' A 항 that lands at 1 joins the article's line; the ① there goes to a line of its own.
            hwp.UtilHwp.SetPos(0, 4, 0)
            tool.setMove(LawPartType.HA, 1, 0)
            Assert.Equal({"제1조(목적) 목적을 정한다.", "제2조(관리) ① 군수가 청소한다.  <종전의 제3항에서 이동>", "① 시장이 점검한다.  <종전의 제2항에서 이동>",
                          "② 국가가 관리한다.  <종전의 제1항에서 이동>", "1. 국도", "제3조(적용) 범위를 정한다."}, Lines(hwp))
            ' And one that leaves it takes its place among the others.
            hwp.UtilHwp.SetPos(0, 1, 10)
            tool.setMove(LawPartType.HA, 3, 0)
            Assert.Equal({"제1조(목적) 목적을 정한다.", "제2조(관리)", "① 시장이 점검한다.  <종전의 제2항에서 이동>", "② 국가가 관리한다.  <종전의 제1항에서 이동>",
                          "1. 국도", "③ 군수가 청소한다.  <종전의 제3항에서 이동>", "제3조(적용) 범위를 정한다."}, Lines(hwp))
        End Using
    End Sub

    <Fact>
    Public Sub AFirstParagraphOnItsArticlesLineIsRefusedAMoveOnlyForItsOwnMoveMark()
        ' 조문이동 ▾ 항 with the caret on the article's line after 맞교환 of ② and ③; ▾ 조문 there checks the whole article.
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(목적) 목적을 정한다.", "제2조(관리) ① 국가가 관리한다.", " ② 시장이 점검한다.", " ③ 군수가 청소한다."}))
            hwp.UtilHwp.SetPos(0, 2, 0)
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.SetMoveExchange(LawPartType.HA, 3, 0)
            Dim check = Function(level As LawPartType)
                            hwp.UtilHwp.SetPos(0, 1, 10)
                            Dim curNo, curSubNo As Integer
                            Return tool.checkToMove(level, curNo, curSubNo)
                        End Function
            Dim refused As String = "선택된 항목에 ""이동""명령이 있어 ""이동""명령을 수행할 수 없습니다."
            Assert.Equal("", check(LawPartType.HA))
            Assert.Equal(refused, check(LawPartType.JO))
            tool.SetMoveExchange(LawPartType.HA, 2, 0)
            Assert.Equal(refused, check(LawPartType.HA))
        End Using
    End Sub

    <Fact>
    Public Sub AFirstParagraphMovedOffItsArticlesLineBeginsWithTheBlanksOfTheOthers()
        Dim text As String() = {"제1조(관리) ① 국가가 관리한다.", "  ② 시장이 점검한다.", "  ③ 군수가 청소한다."}
        Dim moved = Function(caretPara As Integer, caretPos As Integer, toNo As Integer, exchange As Boolean)
                        Using hwp As New LEHwpEdit
                            hwp.UtilHwp.InsertText(String.Join(vbCrLf, text))
                            hwp.UtilHwp.SetPos(0, caretPara, caretPos)
                            If exchange Then
                                Call New HwpPositionController(hwp, Nothing).SetMoveExchange(LawPartType.HA, toNo, 0)
                            Else
                                Call New HwpPositionController(hwp, Nothing).setMove(LawPartType.HA, toNo, 0)
                            End If
                            Return hwp.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                        End Using
                    End Function
        Assert.Equal("  ② 국가가 관리한다.  <종전의 제1항에서 이동>", moved(0, 10, 2, False)(2))
        Assert.Equal("  ② 국가가 관리한다.  <종전의 제1항에서 이동>", moved(0, 10, 2, True)(1))
        ' The ① that a 항 moved to 1 puts off the article's line, the same way.
        Assert.Equal("  ① 국가가 관리한다.", moved(2, 3, 1, False)(1))
    End Sub

    <Fact>
    Public Sub RevisionMarksAreTheOnesTheAnalyzerReadsBack()
        Using hwp As LEHwpEdit = ThreeArticles()
            Dim tool As New HwpPositionController(hwp, Nothing)
            tool.setAllRevMark(LawPartType.JO, LawRevPartArea.ALL)
            hwp.UtilHwp.SetPos(0, 2, 3)
            tool.setDeleteMark(LawPartType.JO, LawRevPartArea.ALL)
            Dim result As String() = Lines(hwp)
            Assert.Equal({"제1조(목적) 목적을 정한다.", "[전문개정]", "제2조 삭제", "제3조(적용) 범위를 정한다."}, result)
            Assert.Equal(LawRevPartType.FULL_REVT, UserIntent.getIncludeIntentType(result(1)))
        End Using
    End Sub

    <Fact>
    Public Sub NewArticleMarkGoesAfterTheArticleOfTheCaret()
        ' 신설 with the caret in the second paragraph of 제2조 (UserIntentController finds the article
        ' and its end by walking the paragraphs).
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"제1조(목적) 목적을 정한다.", "제2조(계획) ① 계획을 세운다.",
                                                        "② 계획은 5년마다 세운다. 다만, 3년마다 세울 수 있다.", "제3조(적용) 범위를 정한다."}))
            hwp.UtilHwp.SetPos(0, 2, 4)
            UserIntentController.SetNewJomun(hwp)
            Assert.Equal({"제1조(목적) 목적을 정한다.", "제2조(계획) ① 계획을 세운다.", "② 계획은 5년마다 세운다. 다만, 3년마다 세울 수 있다.",
                          "[본조신설]", "제3조(적용) 범위를 정한다."}, Lines(hwp))
        End Using
    End Sub

    <Fact>
    Public Sub ResetRangeUnderlinesTheSelectedWords()
        ' 자구재설정 (LawViewMainUtilRangeChange) makes the selected words of a paragraph the changed range, underlined.
        Using hwp As LEHwpEdit = ThreeArticles()
            Dim data As New LawEditor.Biz.Structure.View.LawViewMainLawData
            hwp.UtilHwp.SelectText(1, 8, 1, 10)
            Call New LawViewMainUtilRangeChange(data).SetRangeChange(LawViewType.Normal, hwp, False)
            Assert.Equal("뜻을", data.LawViewUserIntent.Single().revText)
            hwp.UtilHwp.SelectText(1, 8, 1, 10)
            Assert.Equal(1, CInt(hwp.AxHwpCtrl1.CharShape.Item("UnderlineType")))
            hwp.UtilHwp.SelectText(1, 11, 1, 12)
            Assert.Equal(0, CInt(hwp.AxHwpCtrl1.CharShape.Item("UnderlineType")))
        End Using
    End Sub

    <Fact>
    Public Sub ResetRangeOnTheLawNameLineIsRefused()
        ' 자구재설정 on words of a line with no item number at the head of the 본문 (the law's name):
        ' "설정범위가 올바르지 않습니다", and no range is set.
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"수목원관리법", "제1조(목적) 목적을 정한다."}))
            Dim data As New LawEditor.Biz.Structure.View.LawViewMainLawData
            Dim messages As Integer = 0
            Using timer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        For Each form As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                            If form.Modal AndAlso form.Visible Then messages += 1 : form.Close()
                        Next
                    End Sub
                timer.Start()
                hwp.UtilHwp.SelectText(0, 3, 0, 6)
                Call New LawViewMainUtilRangeChange(data).SetRangeChange(LawViewType.Normal, hwp, False)
            End Using
            Assert.Equal(1, messages)
            Assert.Empty(data.LawViewUserIntent)
        End Using
    End Sub

End Class
