' Tests the article title order check on real editor data. Each test types lines into a throwaway
' editor to get serialized document data, builds the checker through CheckTitleFactory for either
' the main text or the addenda, runs Check on that data and expects exactly one error. The error's
' LawData names the misplaced article.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' The article title order check, built by CheckTitleFactory the way the check panels build it,
''' on text parsed by the program's own parsers.
''' </summary>
Public Class TitleCheckTests
    Inherits KoreanCultureTests

    ''' <summary>
    ''' Joins the lines with CRLF so that each one becomes its own paragraph. The data must be read
    ''' with GetData inside the Using block, because the editor is disposed once the block ends.
    ''' </summary>
    Private Shared Function HwpData(ByVal ParamArray lines As String()) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Return editor.UtilHwp.GetData()
        End Using
    End Function

    <Fact>
    Public Sub AnArticleWhoseTitleBelongsEarlierIsReportedWithTheArticleItShouldPrecede()
        Dim data As String = HwpData("제1조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.",
                                     "제2조(목적) 이 법은 도로에 관한 사항을 정한다.",
                                     "제3조(벌칙) 위반한 자는 처벌한다.")
        Dim checker As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(New RevCoreData(), LawViewType.Body)
        Dim errors As List(Of ErrorCollectData) = checker.Check(data)

        Dim found As ErrorCollectData = Assert.Single(errors)
        Assert.Equal("본문", found.documentType)
        Assert.Equal("조문제목 순서", found.errorTypedesc)
        ' The reported article is 제2조, the one the message names first, and not 제1조, which it
        ' should precede.
        Assert.Equal(2, DirectCast(found.LawData, LawPartDtl).m_item_mno)
        ' The purpose article is the one out of place: it belongs before the definitions.
        Assert.Equal("제2조(목적)의 조문제목 순서를 확인하세요. 제2조(목적)는 제1조(정의) 앞에 위치하여야 합니다.", found.errorDesc)
    End Sub

    <Fact>
    Public Sub AddendaTitlesAreCheckedInTheirOwnOrder()
        Dim data As String = HwpData("부칙",
                                     "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                                     "제2조(다른 법률의 개정) 도서관법 일부를 다음과 같이 개정한다.",
                                     "제3조(처분 등에 관한 경과조치) 종전의 처분은 이 법에 따른 처분으로 본다.")
        ' With LawViewType.AD the articles under the 부칙 heading are checked, and documentType
        ' reads "부칙" instead of "본문".
        Dim checker As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(New RevCoreData(), LawViewType.AD)
        Dim found As ErrorCollectData = Assert.Single(checker.Check(data))
        ' The transitional provision belongs before the amendment of another law.
        Assert.Equal("부칙", found.documentType)
        ' 3 is 제3조, the transitional provision, which stands after 제2조, the amendment of another
        ' law.
        Assert.Equal(3, DirectCast(found.LawData, LawPartDtl).m_item_mno)
    End Sub

    <Fact>
    Public Sub AnErrorOfOneAddendumIsReportedOnceWhenMoreAddendaFollow()
        ' Only the first of the three addenda is out of order. The later ones, one with a single
        ' article and one with no article at all, must not repeat its error.
        Dim data As String = HwpData("부칙 <법률 제100호, 2020. 1. 1.>",
                                     "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                                     "제2조(다른 법률의 개정) 도서관법 일부를 다음과 같이 개정한다.",
                                     "제3조(처분 등에 관한 경과조치) 종전의 처분은 이 법에 따른 처분으로 본다.",
                                     "부칙 <법률 제200호, 2021. 1. 1.>",
                                     "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                                     "부칙 <법률 제300호, 2022. 1. 1.>",
                                     "이 법은 공포한 날부터 시행한다.")
        Dim checker As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(New RevCoreData(), LawViewType.AD)
        ' Assert.Single fails if the first addendum's error is reported again for each addendum
        ' that follows it.
        Dim found As ErrorCollectData = Assert.Single(checker.Check(data))
        Assert.Equal(3, DirectCast(found.LawData, LawPartDtl).m_item_mno)
    End Sub

    <Fact>
    Public Sub OnlyTheMainTextAndTheAddendaCanBeChecked()
        ' Only Body and AD views are accepted by the factory, and AT raises ExceptionLaw.
        Assert.Throws(Of ExceptionLaw)(Function() CheckTitleFactory.CheckTitleUtilCreate(New RevCoreData(), LawViewType.AT))
    End Sub

End Class
