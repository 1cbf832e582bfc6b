' Covers the plan-document builders across two successive plans and for a ministerial ordinance.
' The first test opens two factories in a row with the same group and type. The second plan's
' lines give an empty title and a ministry, and the test checks that no title carries over while
' the law type still comes from RevCoreData. The second test stores a plan under the orgData
' view's RevisedLawPlan slot and then passes gazette data naming another ministry. DeptDescList
' still holds the ministry named on the plan's second line.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' The notice and gazette builders when the notice form is opened for one plan after another, and
''' the gazette data of a ministerial ordinance.
''' </summary>
Public Class PlanDocumentOrderTests
    Inherits KoreanCultureTests

    <Fact>
    Public Sub APlanWithoutTitleOrNumberLineTakesNothingFromTheEarlierPlan()
        Dim first As New PGDocumentFactory(New RevCoreData With {.m_docm_grp = LawTopType.Law, .m_docm_type = LawType.ACT}, {"도로법 일부개정법률안", "대통령령 제123호"})
        Assert.Equal("도로법", first.GetFWDocumentUtil().LawTitle)

        Dim second As New PGDocumentFactory(New RevCoreData With {.m_docm_grp = LawTopType.Law, .m_docm_type = LawType.ACT}, {"", "국토교통부"})
        Dim builder As IPGDocumentUtil = second.GetFWDocumentUtil()
        Assert.NotEqual("도로법", builder.LawTitle)
        Assert.Equal(LawType.ACT, builder.LawTypeSub)
    End Sub

    <Fact>
    Public Sub AMinisterialOrdinanceKeepsTheMinistriesItsPlanNames()
        Dim list As New LawEditor.Biz.Structure.View.LawViewMainList
        list.LawViewMainLawDataList.LawName = "도로법 시행규칙"
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법 시행규칙", "도로법 시행규칙")
        Using plan As New LEHwpEdit
            plan.UtilHwp.InsertText(String.Join(vbCrLf, {"도로법 시행규칙 일부개정령안", "(행정안전부 소관)", "제출연월일 : 2024. 1. 1."}))
            list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData = plan.UtilHwp.GetData(False)
        End Using
        Dim builder As New PGDocumentLaw
        builder.InitContents(New RevCoreData(list))
        ' The last argument names 국토교통부, so the 행정안전부 asserted below can only come from the plan's
        ' "(행정안전부 소관)" line.
        builder.SetMetaData("1", "도로법 시행규칙 일부개정령안", "일부개정", "국토교통부령", "12", "20240101", "국토교통부")
        Assert.Equal("행정안전부", builder.DeptDescList)
    End Sub

End Class
