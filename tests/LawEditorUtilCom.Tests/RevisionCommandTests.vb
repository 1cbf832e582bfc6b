' Gives a part-revision law a body entry and a created 부칙 entry, with one amendment line in the
' body's 개정문. It then joins every command through RevisionCommandUtil and counts how often that
' amendment appears in the joined text.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' The 개정문 that 법령안 작성 puts into the plan, as MainViewWorker joins it with RevisionCommandUtil.
''' </summary>
Public Class RevisionCommandTests
    Inherits KoreanCultureTests

    <Fact>
    Public Sub TheJoinedRevisionCommandCarriesTheAmendmentOnce()
        Dim list As New LawViewMainList
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawName = "도로법"
        law.LawRevType = LawRevType.PARTREVISION
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.Create)
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(String.Join(vbCrLf, {"도로법 일부개정법률안", "도로법 일부를 다음과 같이 개정한다.", "제3조제1항 중 ""3년""을 ""2년""으로 한다."}))
            law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData = edit.UtilHwp.GetData(False)
        End Using

        Dim joined As String = New RevisionCommandUtil(list, law).CreateAllRevisionCommand()

        Dim text As String = UtilHwpCtrl.getHwpText(joined)
        ' The count is the length lost when every occurrence is removed, divided by the needle
        ' length. "제3조제1항 중" is 8 characters, so one occurrence gives 8 \ 8 = 1 and a duplicate
        ' would give 2.
        Assert.Equal(1, (text.Length - text.Replace("제3조제1항 중", "").Length) \ "제3조제1항 중".Length)
    End Sub

End Class
