Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

''' <summary>
''' The builders of the notice and gazette documents, as the notice form gets them from
''' PGDocumentFactory with the plan document's lines.
''' </summary>
Public Class PlanDocumentTests
    Inherits KoreanCultureTests

    Private Shared Function NoticeBuilder(ByVal group As LawTopType, ByVal planTitle As String) As PGDocumentUtil
        Dim revCore As New RevCoreData With {.m_docm_grp = group}
        Dim factory As New PGDocumentFactory(revCore, {"", planTitle, "법률 제12345호"})
        Return DirectCast(factory.GetFWDocumentUtil(), PGDocumentUtil)
    End Function

    <Fact>
    Public Sub TheNoticeBuilderFollowsTheLawGroupAndTheTitleGivesTheKindOfRevision()
        Dim builder As PGDocumentUtil = NoticeBuilder(LawTopType.Law, "도로법 일부개정법률안")
        Assert.IsType(Of PGDocumentLaw)(builder)
        Assert.Equal("도로법", builder.LawTitle)
        Assert.Equal(LawRevType.PARTREVISION, builder.RevisionType)
        Assert.Equal("개정", builder.RevisionTypeDescOfIssue)

        builder = NoticeBuilder(LawTopType.AL, "도서관 운영 규정 폐지안")
        Assert.IsType(Of PGDocumentAL)(builder)
        Assert.Equal("폐지", builder.RevisionTypeDescOfIssue)

        ' A title with no kind of revision is an enactment, issued like a full revision.
        builder = NoticeBuilder(LawTopType.ADR, "작은도서관 지원 조례안")
        Assert.IsType(Of PGDocumentADR)(builder)
        Assert.Equal(LawRevType.ENACTMENT, builder.RevisionType)
        Assert.Equal("제정", builder.RevisionTypeDescOfIssue)
    End Sub

    <Fact>
    Public Sub TheGazettesKindOfRevisionGivesTheNoticeItsWording()
        ' The notice form first hands the builder its draft (022 frmPGN.SetMetaData, by InitContents), then the gazette's data.
        Dim list As New LawEditor.Biz.Structure.View.LawViewMainList
        list.LawViewMainLawDataList.LawName = "도로법"
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법")
        Dim builder As New PGDocumentLaw
        builder.InitContents(New RevCoreData(list))
        builder.SetMetaData("1", "도로법", "폐지", "법률", "12345", "20240101", "국토교통부")
        Assert.Equal(LawRevType.REPEALED, builder.RevisionType)
        Assert.Equal("폐지", builder.RevisionTypeDescOfIssue)
    End Sub

End Class
