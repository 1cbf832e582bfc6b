Public Class ContentsTests

    <Fact>
    Public Sub RepealHeaderTakesThePostpositionOfTheTitle()
        ' 은 after a final consonant, 는 after a vowel; a number is read as its Korean numeral.
        Assert.Equal("민법은 폐지한다.", UtilContents.getRevDocHeader("민법", LawRevType.REPEALED, LawType.ACT))
        Assert.Equal("지방세는 폐지한다.", UtilContents.getRevDocHeader("지방세", LawRevType.REPEALED, LawType.ACT))
        Assert.Equal("규칙 제3은 폐지한다.", UtilContents.getRevDocHeader("규칙 제3", LawRevType.REPEALED, LawType.ACT))
        Assert.Equal("규칙 제2는 폐지한다.", UtilContents.getRevDocHeader("규칙 제2", LawRevType.REPEALED, LawType.ACT))
        Assert.Equal("민법 일부를 다음과 같이 개정한다.", UtilContents.getRevDocHeader("민법", LawRevType.PARTREVISION, LawType.ACT))
    End Sub

    <Fact>
    Public Sub ExcelSheetKeepsToAsciiAndEscapesCellText()
        Dim header As New List(Of ExcelCellData) From {New ExcelCellData("조문")}
        Dim row As New List(Of ExcelCellData) From {New ExcelCellData("A<B & '인용'")}
        Dim lines As List(Of String) = UtilExcel.makesGrid(header, New List(Of List(Of ExcelCellData)) From {row})

        Dim text As String = String.Join(vbCrLf, lines)
        Assert.True(text.All(Function(c) AscW(c) < 128))
        Assert.Contains("&#48264;&#54840;", text)
        Assert.Contains("&#51312;&#47928;", text)
        Assert.Contains("A&lt;B &amp; &#39;&#51064;&#50857;&#39;", text)
    End Sub

    <Fact>
    Public Sub ExcelSheetHeadClosesEveryAttributeValue()
        ' An open quote would run the sheet's head markup into one attribute value.
        Dim lines As List(Of String) = UtilExcel.makesGrid(New List(Of ExcelCellData) From {New ExcelCellData("조문")}, New List(Of List(Of ExcelCellData)))
        For Each line As String In lines
            Assert.True(line.Count(Function(c) c = "'"c) Mod 2 = 0, line)
        Next
    End Sub

    <Fact>
    Public Sub ServerDraftEditorCodesAreTheTypesTheServerOpenReads()
        ' A draft of the drafting editor (DS) is read as a 법령안, one of the review editor (SS) as a 심사안.
        Assert.Equal(CType(LawEditorType.LawContent, Object), UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), "DS"))
        Assert.Equal(CType(LawEditorType.LawReview, Object), UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), "SS"))
    End Sub

    <Fact>
    Public Sub OtherAdministrativeRuleGoesByItsOwnName()
        ' A 행정규칙 of the 기타 kind is named as its drafter named it, like a 자치법규 of that kind; a missing name leaves the kind's word.
        Assert.Equal("운영지침", UtilContents.getLawTypeAbbrDesc_2(LawTopType.AL, LawType.ETC, "운영지침"))
        Assert.Equal("규칙", UtilContents.getLawTypeAbbrDesc_2(LawTopType.AL, LawType.GL, Nothing))
        Assert.Equal("법규", UtilContents.getLawTypeAbbrDesc_2(LawTopType.ADR, LawType.ETC, Nothing))
    End Sub

    <Fact>
    Public Sub ServerLawTypeCodesReadBackAsTheirKindAndGroup()
        ' The server's 법종구분코드 of a 훈령 (BA0101) and of a 조례 (RA0901), as a draft's 법안정보카드 carries it.
        Assert.Equal(LawType.DT, UtilContents.getLawType("BA0101"))
        Assert.Equal(LawTopType.AL, UtilContents.getLawTopType(UtilContents.getLawType("BA0101")))
        Assert.Equal(LawType.MO, UtilContents.getLawType("RA0901"))
        Assert.Equal(LawTopType.ADR, UtilContents.getLawTopType(UtilContents.getLawType("RA0901")))
    End Sub

    <Fact>
    Public Sub ExcelSheetKeepsEqualsSignsInLinksAndCellText()
        ' The sheet's parts are quoted-printable: decoded as the spreadsheet reads them, a link's query and a cell's "=" stay.
        Dim row As New List(Of ExcelCellData) From {New ExcelCellData("a=1B", CellType:=ExcelCellData.ExcelCellType.Link, LinkUrl:="http://x/lsInfo.do?lsiSeq=12345&efYd=20230704"), New ExcelCellData("A=B")}
        Dim text As String = String.Join(vbCrLf, UtilExcel.makesGrid(New List(Of ExcelCellData) From {New ExcelCellData(100, "법령")}, New List(Of List(Of ExcelCellData)) From {row}))
        Dim decoded As String = System.Text.RegularExpressions.Regex.Replace(text, "=([0-9A-F]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)).ToString)
        Assert.Contains("href='http://x/lsInfo.do?lsiSeq=12345&amp;efYd=20230704'", decoded)
        Assert.Contains("<span>a=1B</span>", decoded)
        Assert.Contains(">A=B</td>", decoded)
    End Sub

End Class
